Option Strict Off

Imports System.Threading
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

Module RandysFunctions
    ''' <summary>
    ''' Six-byte device address shared by the module. The inquiry search and the file read both fill
    ''' it, and the serial connect sends it, so it must be loaded before
    ''' WidCommConnectSerialFromAddr is called.
    ''' </summary>
    Public SmallAddr() As Byte = New Byte(5) {}


    ''' <summary>
    ''' Returns True only after the device is found and its address file is written. Every failure
    ''' returns False.
    ''' </summary>
    Public Function WidcommFindDeviceAddress(ByVal DeviceToSearchFor As String, ByVal BTAddressFileName As String)
        Dim iTicks As Integer
        Dim bInqBusy As Boolean

        'Fire up the Widcomm stack  ***STEP 1****
        If starter.WidCommPort <> Nothing Then
            ' WidCommStart overwrites starter.WidCommPort, so an open handle is stopped first.
            WidcommCloseConnection()
        End If
        Dim w As New WidCommDll
        If w.WidCommStart = False Then
            Return False
        End If

        'Start device inquiry   ******STEP 2*******
        w.WidCommStartDeviceInquiry()

        'Wait up to 12.5 seconds for it to complete   ****STEP3***
        iTicks = 0
        bInqBusy = True
        ' 500 polls of 25 ms give at least 12.5 seconds. Each native call adds to that.
        For iTicks = 1 To 500   'About 12.5 seconds
            Thread.Sleep(25)
            bInqBusy = w.WidCommReturnDeviceSearchBusy
            If bInqBusy = False Then Exit For
        Next iTicks

        'If inquiry is still running after 12.5 seconds, then something is wrong.
        If bInqBusy = True Then
            w.WidCommStop()
            Return False
        End If

        'Device inquiry complete, look for our device    ***STEP 4***
        If w.WidCommReturnDeviceInfo(DeviceToSearchFor) = True Then
            ' The address is already copied into SmallAddr, so the stack can be stopped before the
            ' file is written.
            w.WidCommStop()
            Dim iBtAddr As Integer
            ' File layout is the device name on line one, then six lines, each one address byte in
            ' decimal. WidcommOpenConnection reads it back in exactly this order.
            Using MyFile As New StreamWriter(BTAddressFileName)
                MyFile.WriteLine(DeviceToSearchFor)
                iBtAddr = Val(SmallAddr(0))
                MyFile.WriteLine(iBtAddr.ToString)
                iBtAddr = Val(SmallAddr(1))
                MyFile.WriteLine(iBtAddr.ToString)
                iBtAddr = Val(SmallAddr(2))
                MyFile.WriteLine(iBtAddr.ToString)
                iBtAddr = Val(SmallAddr(3))
                MyFile.WriteLine(iBtAddr.ToString)
                iBtAddr = Val(SmallAddr(4))
                MyFile.WriteLine(iBtAddr.ToString)
                iBtAddr = Val(SmallAddr(5))
                MyFile.WriteLine(iBtAddr.ToString)
                MyFile.Flush()
                MyFile.Close()
            End Using
            MsgBox("The pairing is successful!   Found " & DeviceToSearchFor & " and wrote BT address to " & BTAddressFileName)
        Else
            w.WidCommStop()
            Return False
        End If

        w = Nothing
        'Return True if made it this far
        Return True
    End Function

    Public Function WidcommOpenConnection(ByVal BTAddressFileName As String, ByVal BTTimeout As Integer)
        'This Function tries to find a Bluetooth Comm Port.  The Fully Qulaified path to the file name that holds the Bluetooth address
        'the amount of time to wait to determine if it connected successfully
        If starter.WidCommPort <> Nothing Then
            ' WidCommStart overwrites starter.WidCommPort, so an open handle is stopped first
            ' rather than replaced.
            WidcommCloseConnection()
        End If

        Dim sReturnValue As String
        sReturnValue = "ERROR"

        'Find our device in the avaialble device list
        Dim iConnectResult As Integer
        Dim w As New WidCommDll
        If w.WidCommStart = False Then
            w = Nothing
            Return sReturnValue
        End If
        If File.Exists(BTAddressFileName) = True Then
            Dim AddressStr As String
            Dim SmallStr As String
            AddressStr = ""
            SmallStr = ""

            ' Each byte line goes into a Byte, so a value above 255 makes the assignment throw.
            Using file As New StreamReader(BTAddressFileName)
                AddressStr = file.ReadLine
                SmallStr = file.ReadLine
                SmallAddr(0) = Val(SmallStr)
                SmallStr = file.ReadLine
                SmallAddr(1) = Val(SmallStr)
                SmallStr = file.ReadLine
                SmallAddr(2) = Val(SmallStr)
                SmallStr = file.ReadLine
                SmallAddr(3) = Val(SmallStr)
                SmallStr = file.ReadLine
                SmallAddr(4) = Val(SmallStr)
                SmallStr = file.ReadLine
                SmallAddr(5) = Val(SmallStr)
                file.Close()
            End Using

            WorkingStorage.StoreCharVal(PairedPrinterNameVal, AddressStr)
        Else
            MsgBox("No Bluetooth Device discovered yet.")
            w.WidCommStop()
            Return "ERROR"
        End If

        iConnectResult = 0

        '1a.  Connect to Address
        iConnectResult = w.WidCommConnectSerialFromAddr()
        ' Any nonzero result counts as failure, including 125 when the native call throws.
        If iConnectResult > 0 Then
            w.WidCommStop()
            w = Nothing
            Return sReturnValue
        End If

        '2. Wait for status (poll)
        If BTAddressFileName = "\DORDALIA\READER.TXT" Then
            ' BTTimeout counts polls, not milliseconds. With 25 ms between polls, 40 gives about
            ' one second.
            sReturnValue = w.WidCommReturnDeviceConnectedStatus(BTTimeout)
            w.WidCommProgramPairingPin("1234")
        Else
            sReturnValue = w.WidCommReturnDeviceConnectedStatus(BTTimeout)
        End If

        w = Nothing
        Return sReturnValue
    End Function
    ''' <summary>
    ''' A fresh instance can stop the stack because the handle lives in starter.WidCommPort. If
    ''' there is no handle, nothing happens.
    ''' </summary>
    Public Sub WidcommCloseConnection()
        Dim w As New WidCommDll
        w.WidCommStop()
        w = Nothing
    End Sub

    Public Function WidcommIsConnectionOpen()
        Dim gotConnection As Boolean
        gotConnection = False
        If starter.WidCommPort = Nothing Then
            Return gotConnection
        End If

        Dim w As New WidCommDll
        Dim sConnectStatus As String
        sConnectStatus = ""
        sConnectStatus = w.WidCommReturnDeviceConnectedStatus(1)
        ' The connection counts as open when a port name comes back, whatever the native Boolean
        ' said.
        If sConnectStatus <> "ERROR" Then
            gotConnection = True
        End If
        w = Nothing

        Return gotConnection
    End Function


    ''' <summary>
    ''' All instances share the one native handle in starter.WidCommPort. Native exceptions are
    ''' swallowed, so failures only show up as default results such as False, 0, 125 or "ERROR".
    ''' </summary>
    Public Class WidCommDll
        'This class controls the WidComm Dll

        Declare Function RandyStart Lib "BtStkIf.dll" Alias "Start" () As IntPtr                          '/**/HANDLE STDCALL Start(void); 
        Declare Function RandyStop Lib "BtStkIf.dll" Alias "Stop" (ByVal DLLPointer As IntPtr) As Integer    '/**/BOOL STDCALL Stop(HANDLE BtPointer);
        Declare Function RandyStartDeviceInquiry Lib "BtStkIf.dll" Alias "StartDeviceInquiry" (ByVal DLLPointer As IntPtr) As Integer   '/**/BOOL STDCALL StartDeviceInquiry(HANDLE  BtPointer);
        Declare Function RandyReturnDeviceSearchBusy Lib "BtStkIf.dll" Alias "ReturnDeviceSearchBusy" (ByVal DLLPointer As IntPtr) As Integer    '/**/BOOL STDCALL ReturnDeviceSearchBusy(HANDLE BtPointer);
        Declare Function RandyReturnNumberOfDevices Lib "BtStkIf.dll" Alias "ReturnNumberOfDevices" (ByVal DLLPointer As IntPtr) As Integer 'ULONG  STDCALL ReturnNumberOfDevices(HANDLE BtPointer);
        Declare Function RandyReturnDeviceInfo Lib "BtStkIf.dll" Alias "ReturnDeviceInfo" (ByVal DLLPointer As IntPtr, ByVal DLLIndex As Integer, ByVal DLLBtAddr() As Byte, ByVal DLLBtName As StringBuilder, ByVal DLLBtService As StringBuilder) As Integer  '/**/BOOL STDCALL ReturnDeviceInfo(HANDLE BtPointer,ULONG Index, BYTE *BtAddr, PBYTE BtName, PBYTE BtService);
        Declare Function RandyReadDLLVersion Lib "BtStkIf.dll" Alias "ReadDLLVersion" (ByVal DLLPointer As IntPtr) As Integer '/**/int STDCALL ReadDLLVersion(HANDLE BtPointer);
        Declare Function RandyConnectSerialFromAddr Lib "BtStkIf.dll" Alias "ConnectSerialFromAddr" (ByVal DLLPointer As IntPtr, ByVal DLLAddress() As Byte, ByVal DLLServiceName As String, ByRef DLLindex As Integer) As Integer '/**/BOOL STDCALL ConnectSerialFromAddr(HANDLE BtPointer,unsigned char *Address,PBYTE Service,unsigned long *SerialIndex);
        Declare Function RandyReturnDeviceConnectedStatus Lib "BtStkIf.dll" Alias "ReturnDeviceConnectedStatus" (ByVal DLLPointer As IntPtr, ByVal DLLIndex As Integer, ByVal DLLPortString As StringBuilder) As Boolean 'BOOL STDCALL ReturnDeviceConnectedStatus(HANDLE BtPointer,ULONG Index,PBYTE PortString);
        Declare Function RandyProgramPairingPin Lib "BtStkIf.dll" Alias "ProgramPairingPin" (ByVal DLLPointer As IntPtr, ByVal DLLIndex As Integer, ByVal DLLPin As String) As Integer   '/**/BOOL STDCALL ProgramPairingPin(HANDLE BtPointer,unsigned long InIndex,PBYTE Pin);


        ''' <summary>
        ''' The native call writes the address into this buffer. Only the first six bytes are copied
        ''' out.
        ''' </summary>
        Public addr(255) As Byte
        Public Shared ConnectionIndex As Integer = 0                  'Will hold connection index
        Private oEncoder As New System.Text.ASCIIEncoding
        Private oEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)

        Public Function WidCommStart()
            Dim gotDLL As Boolean = False
            If File.Exists("\windows\BtStkIf.dll") = True Then
                Try
                    starter.WidCommPort = RandyStart()
                Catch
                End Try
                ' A zero handle is treated as a failed start.
                If starter.WidCommPort = 0 Then gotDLL = False Else gotDLL = True
            Else
                MsgBox("Missing Randys Widcomm DLL")
                gotDLL = False
            End If
            Return gotDLL
        End Function
        Sub WidCommStop()
            'Call the Stop command only if the port pointer is valid
            If starter.WidCommPort = Nothing Then
                Exit Sub
            Else
                Try
                    RandyStop(starter.WidCommPort)
                Catch
                End Try
                ' The handle is cleared even if Stop throws, so later checks see no connection.
                starter.WidCommPort = Nothing
            End If
        End Sub
        Sub WidCommStartDeviceInquiry()
            Try
                RandyStartDeviceInquiry(starter.WidCommPort)
            Catch
            End Try
        End Sub
        ''' <summary>
        ''' A throwing call reports "not busy", which ends the inquiry wait loop early.
        ''' </summary>
        Function WidCommReturnDeviceSearchBusy()
            Dim BInq As Boolean = False
            Try
                BInq = RandyReturnDeviceSearchBusy(starter.WidCommPort)
            Catch
            End Try
            Return BInq
        End Function
        Function WidCommReturnNumberOfDevices()
            Dim iNumberOfDevices As Integer = 0
            Try
                iNumberOfDevices = RandyReturnNumberOfDevices(starter.WidCommPort)
            Catch
            End Try
            Return iNumberOfDevices
        End Function
        Function WidCommReturnDeviceInfo(ByVal DeviceToSearchFor As String)
            'This returns true if it found the device, or false if it did not
            Dim foundDevice As Boolean = False

            'Get the number of devices
            Dim dwNumDevices As Integer = 0
            dwNumDevices = WidCommReturnNumberOfDevices()
            If dwNumDevices < 1 Then Return foundDevice

            Dim iBtName As StringBuilder
            Dim dwIndex As Integer = Nothing
            Dim iService As StringBuilder

            For dwIndex = 0 To (dwNumDevices - 1)
                iBtName = New StringBuilder
                iBtName.Capacity = 150
                iService = New StringBuilder
                iService.Capacity = 150
                Try
                    RandyReturnDeviceInfo(starter.WidCommPort, dwIndex, addr, iBtName, iService)
                Catch
                    MsgBox("Memory leak in RandyReturnDeviceInfo function")
                End Try
                ' The match is exact and case-sensitive, and the first matching device wins.
                If iBtName.ToString = DeviceToSearchFor Then
                    SmallAddr(0) = addr(0)
                    SmallAddr(1) = addr(1)
                    SmallAddr(2) = addr(2)
                    SmallAddr(3) = addr(3)
                    SmallAddr(4) = addr(4)
                    SmallAddr(5) = addr(5)
                    foundDevice = True
                    Exit For
                End If
            Next

            Return foundDevice
        End Function
        Function WidCommReadDLLVersion()
            Dim iVer As Integer = 0
            Try
                iVer = RandyReadDLLVersion(starter.WidCommPort)
            Catch
            End Try
            Return iVer
        End Function
        Function WidCommConnectSerialFromAddr()
            ' 125 stays as the result if the native call throws, so callers see a failure. Zero
            ' means success.
            Dim iReturnValue As Integer = 125    'Set to an arbtirary error number to start
            Dim sService As String = "SPP"
            Try
                ' ConnectionIndex receives the connection index by reference. Like the handle it is kept
                ' for every instance, so the status and pairing pin calls of a later instance read
                ' the same connection.
                iReturnValue = RandyConnectSerialFromAddr(starter.WidCommPort, SmallAddr, sService, ConnectionIndex)
            Catch
            End Try
            Return iReturnValue
        End Function
        Function WidCommProgramPairingPin(ByVal Pin As String)
            Try
                RandyProgramPairingPin(starter.WidCommPort, ConnectionIndex, Pin)
            Catch
            End Try
            ' Always returns True, whatever the native call did.
            Return True
        End Function

        ''' <summary>
        ''' Polls up to Loops times, 25 ms apart, with no sleep after success. It returns whatever
        ''' port text the native side wrote, or "ERROR" if none.
        ''' </summary>
        Function WidCommReturnDeviceConnectedStatus(ByVal Loops As Integer)
            Dim i As Integer
            Dim iPortString As New StringBuilder
            iPortString.Capacity = 100
            Dim sStrPtr As String = ""
            Dim BDevConnected As Boolean = False

            For i = 1 To Loops
                Try
                    BDevConnected = RandyReturnDeviceConnectedStatus(starter.WidCommPort, ConnectionIndex, iPortString)
                Catch
                End Try
                If BDevConnected = True Then Exit For
                Thread.Sleep(25)
            Next i

            sStrPtr = iPortString.ToString
            If sStrPtr = "" Then sStrPtr = "ERROR"


            Return sStrPtr
        End Function
    End Class

End Module
