Imports System.IO.Ports
Imports System.Runtime.InteropServices
Imports System.Text
Imports system.Threading

Module SetSerial
    ''' <summary>
    ''' CreateFileW from the Windows CE core library. When slot 296 is not "NEW", SetTheSerialBuffer
    ''' writes to the raw handle in starter.hCommPort through CeWriteFileW.
    ''' </summary>
    Public Declare Function CeCreateFileW Lib "CoreDll.dll" Alias "CreateFileW" _
       (ByVal lpFileName As String, _
        ByVal dwDesiredAccess As Integer, _
        ByVal dwShareMode As UInt32, _
        ByVal lpSecurityAttributes As IntPtr, _
        ByVal dwCreationDisposition As UInt32, _
        ByVal dwFlagsAndAttributes As UInt32, _
        ByVal hTemplateFile As IntPtr) As IntPtr

    Public Declare Function CeCloseHandle Lib "CoreDll.dll" Alias "CloseHandle" _
        (ByVal hObject As IntPtr) As Integer

    Public Declare Function CeSetupComm Lib "CoreDll.dll" Alias "SetupComm" _
        (ByVal hObject As IntPtr, ByVal dwInQueue As UInt32, ByVal dwOutQueue As UInt32) As Integer

    Public Declare Function CeWriteFileW Lib "CoreDll.dll" Alias "WriteFile" _
         (ByVal hObject As IntPtr, _
          ByVal lpBuffer() As Byte, _
          ByVal nNumberOfBytesToWrite As UInt32, _
          ByVal lpNumberOfBytesWritten As Integer, _
          ByVal lpOverlapped As Integer) As Integer

    Public Declare Function CeReadFileW Lib "CoreDll.dll" Alias "ReadFile" _
       (ByVal hObject As IntPtr, _
        ByVal lpBuffer() As Byte, _
        ByVal nNumberOfBytesToRead As UInt32, _
        ByVal lpNumberOfBytesRead As Integer, _
        ByVal lpOverlapped As Integer) As Integer

    Dim oEncoder As ASCIIEncoding = New ASCIIEncoding()
    ''' <summary>
    ''' Code page 1252 encodes each character up to Chr(255) as a single byte, which the paper-feed
    ''' counts above 127 need. ASCII encoding would replace those characters with "?".
    ''' </summary>
    Dim oEnc As Encoding = Encoding.GetEncoding(1252)
    ''' <summary>
    ''' Opens starter.DynamicSerial at 9600 baud, 8 data bits, no parity, one stop bit. Returns 1
    ''' when the open fails and starter.PortRetries has reached 6, otherwise 0.
    ''' </summary>
    Public Function OpenPortDynamic(ByVal PortNum As String)
        ' The port is closed first because SerialPort refuses a new PortName while the port is
        ' open.
        If starter.DynamicSerial.IsOpen = True Then
            starter.DynamicSerial.Close()

        End If
        Try
            starter.DynamicSerial.PortName = PortNum
            starter.DynamicSerial.BaudRate = 9600
            starter.DynamicSerial.Parity = IO.Ports.Parity.None
            starter.DynamicSerial.DataBits = 8
            starter.DynamicSerial.StopBits = IO.Ports.StopBits.One
            starter.DynamicSerial.Open()
            Thread.Sleep(60) 'able to read blue tooth barcode scanner on this setting of 60.  30 and below fails.

        Catch ex As Exception

            'this is where we come if the port never closed
            starter.PortRetries = starter.PortRetries + 1
            ' starter.PortRetries is shared with OpenPortNew and only counts up in this module.
            ' Each failure retries after 60 ms until the total reaches 6, and from then on every
            ' failure returns 1 at once.
            If starter.PortRetries < 6 Then

                'maybe if we wait a moment we can open up without the locking error
                Thread.Sleep(60)
                Return OpenPortDynamic(PortNum)
            Else
                Return 1
            End If

        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Each step has its own Try, so a failure in one step still lets the port close. Always
    ''' returns 0.
    ''' </summary>
    Public Function ClosePortDynamic(ByVal PortNum As String)
        Try
            starter.DynamicSerial.DiscardInBuffer()
        Catch
        End Try

        Try
            ' The models in slot 343 get their port from WidcommOpenConnection, so that connection
            ' is closed here as well.
            If WorkingStorage.GetCharVal(PhoneModelVal) = "HTC Touch Pro2" Or WorkingStorage.GetCharVal(PhoneModelVal) = "T-Mobile_Rhodium" Then
                'this next line takes a long time and may cause screen flashes
                Try
                    WidcommCloseConnection()
                Catch
                End Try
            End If
        Catch
        End Try

        Try
            starter.DynamicSerial.PortName = PortNum
        Catch
        End Try

        Try
            starter.DynamicSerial.Close()
        Catch ex As Exception
        End Try
        Return 0

    End Function
    'here we will use an alternate port to communicate with the processors
    Public Function OpenPortNew(ByVal PairTypeFileName As String)
        ' The port is closed first so the settings and PortName below can be applied.
        If starter.DordaliaPort.IsOpen = True Then
            starter.DordaliaPort.Close()
        End If
        Try
            ' 57600 baud, 8 data bits, no parity, with RTS handshake and DTR on. The 10-second
            ' timeouts make a stalled read or write throw instead of blocking.
            With starter.DordaliaPort
                .BaudRate = 57600
                .Parity = IO.Ports.Parity.None
                .DataBits = 8
                .StopBits = IO.Ports.StopBits.One
                .DtrEnable = True
                .Handshake = Ports.Handshake.RequestToSend
                .RtsEnable = True
                .WriteBufferSize = 16384
                .ReadTimeout = 10000
                .WriteTimeout = 10000
            End With
            ' The port name depends on slot 343. Some models get it from WidcommOpenConnection
            ' with PairTypeFileName and 500, and the rest use the fixed COM7 or COM8.
            If WorkingStorage.GetCharVal(PhoneModelVal) = "HTC Touch Pro2" Or WorkingStorage.GetCharVal(PhoneModelVal) = "T-Mobile_Rhodium" Then
                starter.DordaliaPort.PortName = WidcommOpenConnection(PairTypeFileName, 500)
            ElseIf WorkingStorage.GetCharVal(PhoneModelVal) = "MC65" Then
                starter.DordaliaPort.PortName = "COM7"
            Else
                starter.DordaliaPort.PortName = "COM8"
            End If
            starter.DordaliaPort.Open()
            Thread.Sleep(60) 'able to read blue tooth barcode scanner on this setting of 60.  30 and below fails.
        Catch ex As Exception

            'this is where we come if the port never closed
            starter.PortRetries = starter.PortRetries + 1
            If starter.PortRetries < 6 Then

                'maybe if we wait a moment we can open up without the locking error
                Thread.Sleep(60)
                Return OpenPortNew(PairTypeFileName)
            Else
                ' The exception text is shown only when slot 225 holds this value. Otherwise the
                ' failure is reported only by returning 1.
                If WorkingStorage.GetCharVal(ClientName) = "CLANCYDEMO" Then
                    MsgBox(ex.ToString)
                End If
                Return 1

            End If

        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Always returns 0, even when Close throws.
    ''' </summary>
    Public Function ClosePortNew()
        Try
            If WorkingStorage.GetCharVal(PhoneModelVal) = "HTC Touch Pro2" Or WorkingStorage.GetCharVal(PhoneModelVal) = "T-Mobile_Rhodium" Then
                'this next line takes a long time and may cause screen flashes
                Try
                    WidcommCloseConnection()
                Catch
                End Try

            ElseIf WorkingStorage.GetCharVal(PhoneModelVal) = "MC65" Then
                starter.DordaliaPort.PortName = "COM7"
            Else
                starter.DordaliaPort.PortName = "COM8"
            End If
        Catch
        End Try

        Try
            starter.DordaliaPort.Close()
        Catch ex As Exception

            If WorkingStorage.GetCharVal(ClientName) = "CLANCYDEMO" Then
                MsgBox(ex.ToString)
            End If
        End Try
        Return 0

    End Function
    ''' <summary>
    ''' Sends WhatToWrite as code page 1252 bytes. Slot 296 = "NEW" selects starter.DordaliaPort,
    ''' and nothing is sent if that port is closed. Any other value selects the handle in
    ''' starter.hCommPort, and nothing is sent when the handle is 0.
    ''' </summary>
    Public Function SetTheSerialBuffer(ByVal WhatToWrite As String)


        'decide on the new port or the handle port
        Dim nNumberOfBytesWritten As Integer
        ' Stays 0 on the DordaliaPort path. On the handle path it holds the WriteFile result,
        ' which is nonzero on success and is not a byte count.
        Dim written As Integer = 0

        If WorkingStorage.GetCharVal(UseNewSerial) = "NEW" Then

            If starter.DordaliaPort.IsOpen = True Then
                Try
                    Dim inBuff(1024) As Byte
                    inBuff = oEnc.GetBytes(WhatToWrite)
                    starter.DordaliaPort.Write(inBuff, 0, inBuff.Length)
                Catch ex As Exception
                    If WorkingStorage.GetCharVal(ClientName) = "CLANCYDEMO" Then
                        MsgBox(ex.ToString)
                    End If
                End Try
                If WorkingStorage.GetCharVal(PhoneModelVal) = "HTC Touch Pro2" Or WorkingStorage.GetCharVal(PhoneModelVal) = "T-Mobile_Rhodium" Then
                    'required to avoid crash.  above code does not have to have this sleep in it
                    System.Threading.Thread.Sleep(3)

                End If
            End If

        Else

            If starter.hCommPort <> 0 Then
                Dim inBuff1(1024) As Byte
                inBuff1 = oEnc.GetBytes(WhatToWrite)

                written = CeWriteFileW(starter.hCommPort, inBuff1, inBuff1.Length, nNumberOfBytesWritten, 0)
            End If

        End If
        Return written
    End Function

    ''' <summary>
    ''' ESC J n feeds n dot lines, with n carried in one byte, so larger feeds are split into
    ''' 200-dot commands. For example, 650 sends 200, 200, 200 and then 50.
    ''' </summary>
    Public Function FeedPaperDots2(ByVal NumLines As Integer)

        If NumLines > 200 Then

            'chr(200) is max number of command lines they can feed.  otherwise they fall off the roll of paper
            Do While NumLines > 1000
                ' The thresholds are tested from highest to lowest on the already reduced count,
                ' so the order must stay descending. 200-dot chunks are taken until at most 1000
                ' are left, then up to four more before the remainder is sent.
                NumLines = NumLines - 200
                SetSerial.SetTheSerialBuffer(Chr(27) & "J" & Chr(200))
            Loop
            If NumLines > 800 Then
                NumLines = NumLines - 200
                SetSerial.SetTheSerialBuffer(Chr(27) & "J" & Chr(200))
            End If
            If NumLines > 600 Then
                NumLines = NumLines - 200
                SetSerial.SetTheSerialBuffer(Chr(27) & "J" & Chr(200))
            End If
            If NumLines > 400 Then
                NumLines = NumLines - 200
                SetSerial.SetTheSerialBuffer(Chr(27) & "J" & Chr(200))
            End If
            If NumLines > 200 Then
                NumLines = NumLines - 200
                SetSerial.SetTheSerialBuffer(Chr(27) & "J" & Chr(200))
            End If
            If NumLines <= 200 Then
                SetSerial.SetTheSerialBuffer(Chr(27) & "J" & Chr(NumLines))
            End If
        Else
            SetSerial.SetTheSerialBuffer(Chr(27) & "J" & Chr(NumLines))
        End If

        Return 0
    End Function

End Module
