Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Net.Sockets

Module SendVitals


    Public Sub UpdateVitals(ByVal WhereAt As String)


        'Vitals Deactivated for AlleVik


        If GetCharVal(ClientName) = "ALLEVIK" Then Exit Sub

        Dim VitalsString As String
        Dim VitalsFile As String
        Dim SingleFileTrans As String
        Dim FilesLoaded As Boolean
        Dim FileSize As Long


        GetDateTime()


        VitalsString = ""

        VitalsString = VitalsString + GetCharVal(PrintUnitNumber)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + GetCharVal(PhoneNumberVal)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + GetCharVal(ClientName)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + GetCharVal(PrintBadgeVal)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + GetCharVal(PrintOfficerVal)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + GetCharVal(VersionNumberVal)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString & WhereAt

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + GetCharVal(PrintDateVal)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + GetCharVal(PrintTimeVal)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + "UI:" + GetCharVal(UploadIPAddress)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + "AI:" + GetCharVal(AlternateIPAddress)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + "S1:" + GetCharVal(SendVitalsIP1)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + "S2:" + GetCharVal(SendVitalsIP2)

        VitalsString = VitalsString & "|"
        VitalsString = VitalsString + "CI:" + GetCharVal(DordaliaWebSiteIP)

        VitalsString = VitalsString & "|"

        VitalsFile = ""

        VitalsFile = "\dordalia\VITALS" + GetCharVal(PrintUnitNumber) + ".R"

        SingleFileTrans = ""
        SingleFileTrans = "\dordalia\DORDALIA.J"

        If File.Exists(VitalsFile) Then
            File.Delete(VitalsFile)
        End If

        Using sw As StreamWriter = New StreamWriter(VitalsFile)
            sw.WriteLine(VitalsString)
            sw.Flush()
            sw.Close()
        End Using


        FileSize = 0
        FilesLoaded = False

        'see if we can get to VITALS.ASP file on Primary Server

        FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP1) + "/Vitals/vitals.asp")

        'File found
        If FileSize = 8 Then
            'Transfer Vitals file
            FilesLoaded = UploadFile(VitalsFile, "http://" + GetCharVal(SendVitalsIP1) + "/VITALS/VITALS" + GetCharVal(PrintUnitNumber) + ".R")

            'Transfer Single File Transaction (multipart)
            FilesLoaded = UploadFile(SingleFileTrans, "http://" + GetCharVal(SendVitalsIP1) + "/VITALS/DORDALIA" + GetCharVal(PrintUnitNumber) + ".R")

        Else

            'Not Found, try Secondary Server
            FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP2) + "/Vitals/vitals.asp")

            'Found it
            If FileSize = 8 Then
                'Transfer Vitals File
                FilesLoaded = UploadFile(VitalsFile, "http://" + GetCharVal(SendVitalsIP2) + "/VITALS/VITALS" + GetCharVal(PrintUnitNumber) + ".R")

                'Transfer Single File Transaction (multipart)
                FilesLoaded = UploadFile(SingleFileTrans, "http://" + GetCharVal(SendVitalsIP2) + "/VITALS/DORDALIA" + GetCharVal(PrintUnitNumber) + ".R")
            End If

        End If

        '*********************************
        'if we just called it the refreshme form, don't call it again in here

        If WhereAt <> "Attempting Refresh" And GetCharVal(HBoxFlowVal) <> "YES" Then

            'see if we can get to Refresh file on Primary Server
            FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP1) + "/Vitals/UPDATE" + GetCharVal(PrintUnitNumber) + ".R")

            'File Found
            'If refresh file found, transfer vitals file to primary server signalling the refesh PC
            If FileSize = 6 Then
                FilesLoaded = UploadFile(VitalsFile, "http://" + GetCharVal(SendVitalsIP1) + "/VITALS/UPDATE" + GetCharVal(PrintUnitNumber) + ".R")

                If FilesLoaded Then
                    RefreshForm = Nothing
                    If RefreshForm Is Nothing Then
                        RefreshForm = New FRefresh
                        RefreshForm.Show()
                    End If
                End If
            Else

                'Not Found, try secondary server
                FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP2) + "/Vitals/UPDATE" + GetCharVal(PrintUnitNumber) + ".R")

                'Refresh file found
                'If refresh file found, transfer vitals file to secondary server
                'Secondary will figure out if its the primary or secondary Refresh computer
                If FileSize = 6 Then
                    FilesLoaded = UploadFile(VitalsFile, "http://" + GetCharVal(SendVitalsIP2) + "/VITALS/UPDATE" + GetCharVal(PrintUnitNumber) + ".R")

                    If FilesLoaded Then
                        RefreshForm = Nothing
                        If RefreshForm Is Nothing Then
                            RefreshForm = New FRefresh
                            RefreshForm.Show()
                        End If
                    End If
                End If
            End If
        End If
        '*************************************

        '*******************************************
        'check whether a reboot is requested
        If WhereAt <> "Attempting Refresh" And GetCharVal(HBoxFlowVal) <> "YES" Then

            'see if we can get to reboot file on Primary Server
            FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP1) + "/Vitals/REBOOT" + GetCharVal(PrintUnitNumber) + ".R")

            'File found
            'If boot file found, transfer vitals file to primary server signalling to reboot
            If FileSize = 6 Then
                FilesLoaded = UploadFile(VitalsFile, "http://" + GetCharVal(SendVitalsIP1) + "/VITALS/REBOOT" + GetCharVal(PrintUnitNumber) + ".R")

                SoftReset()
            Else

                'Not Found, try secondary server
                FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP2) + "/Vitals/REBOOT" + GetCharVal(PrintUnitNumber) + ".R")

                'Found it
                'If boot file found, reboot
                If FileSize = 6 Then
                    SoftReset()
                End If

            End If

        End If
        '**********************************************

        '******************************************
        'if we just called it the refreshme form, don't call it again in here

        If WhereAt <> "Attempting Refresh" And GetCharVal(HBoxFlowVal) <> "YES" Then

            'see if we can get to Refresh file on Primary Server
            FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP1) + "/Vitals/CITEMAINT" + GetCharVal(PrintUnitNumber) + ".R")

            'File Found
            'If refresh file found, transfer vitals file to primary server signalling the refesh PC
            If FileSize > 20 Then

                Dim FirstLineLength As Integer
                Dim CallBackFile, FirstLine As String

                'transfer to memory
                If File.Exists("\dordalia\DORDALIA.TMP") Then
                    File.Delete("\dordalia\DORDALIA.TMP")
                End If

                'write out the "response form the ADMINISTRATIVE Server.
                DownloadFile("\dordalia\DORDALIA.TMP", "http://" + GetCharVal(SendVitalsIP1) + "/Vitals/CITEMAINT" + GetCharVal(PrintUnitNumber) + ".R")

                'no first line read yet
                FirstLineLength = 0

                If File.Exists("\dordalia\DORDALIA.TMP") Then
                    FirstLine = ""
                    Dim objReader As StreamReader

                    objReader = New StreamReader("\dordalia\DORDALIA.TMP")

                    FirstLine = objReader.ReadLine()

                    FirstLineLength = FirstLine.Length
                    objReader.Close()
                End If

                'set up file to transmit call back file to UIC
                CallBackFile = ""
                CallBackFile = "CITEMAINT" + GetCharVal(PrintUnitNumber) + ".R"

                'write out to dordalia directory
                Using sw As StreamWriter = New StreamWriter("\dordalia\" & CallBackFile)
                    sw.WriteLine(GetCharVal(PrintUnitNumber))
                    sw.Flush()
                    sw.Close()
                End Using

                'transfer file, call back file
                FilesLoaded = UploadFile("\dordalia\" & CallBackFile, "http://" + GetCharVal(SendVitalsIP1) + "/VITALS/CITEMAINT" + GetCharVal(PrintUnitNumber) + ".R")

                'delete call back file
                If File.Exists("\dordalia\" & CallBackFile) Then
                    File.Delete("\dordalia\" & CallBackFile)
                End If

                FileSize = HTTPGetFileSize("http://" + GetCharVal(SendVitalsIP1) + "/Vitals/CITEMAINT" + GetCharVal(PrintUnitNumber) + ".R")

                'if the first line length FirstLineLength is greater than 200 characters
                'and we cannot find file on server (has been deleted) MUST BE LAST FILE ON VITALS
                'copy to DORDALIA.J file and delete exisitng DORDALIA.J file

                If FirstLineLength > 200 And FileSize <= 6 Then
                    If File.Exists("\dordalia\DORDALIA.OLD") Then
                        File.Delete("\dordalia\DORDALIA.OLD")
                    End If

                    If File.Exists("\dordalia\DORDALIA.J") Then
                        File.Copy("\dordalia\DORDALIA.J", "\dordalia\DORDALIA.OLD", True)

                        If File.Exists("\dordalia\DORDALIA.OLD") Then
                            File.Delete("\dordalia\DORDALIA.J")
                        End If
                    End If

                    File.Copy("\dordalia\DORDALIA.TMP", "\dordalia\DORDALIA.J", True)

                    If File.Exists("\dordalia\DORDALIA.J") Then
                        File.Delete("\dordalia\DORDALIA.TMP")
                    End If
                End If


            End If


        End If
        '*************************************

    End Sub


    Sub GetPhoneNumber()

        Dim S1 As String
        S1 = ""

        Dim regK2 As Microsoft.Win32.RegistryKey
        regK2 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("ControlPanel\PhoneExtendFunction\CDMA", True)

        If Not Object.Equals(regK2, Nothing) Then
            S1 = regK2.GetValue("SubcribeNum")
            regK2.Close()
        End If

        If S1 <> Nothing Then
            If S1.Length > 7 Then
                StoreCharVal(PhoneNumberVal, S1)
                Exit Sub
            End If
        End If

        'try second location
        regK2 = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Microsoft\Inbox\Settings", True)

        If Not Object.Equals(regK2, Nothing) Then
            S1 = regK2.GetValue("SmsCallbackNumber")
            regK2.Close()
        End If

        If S1 <> Nothing Then
            If S1.Length > 7 Then
                StoreCharVal(PhoneNumberVal, S1)
                Exit Sub
            End If
        End If

        'try third location
        regK2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\HTC\PhoneInfo", True)

        If Not Object.Equals(regK2, Nothing) Then
            S1 = regK2.GetValue("PhoneNo")
            regK2.Close()
        End If

        If S1 <> Nothing Then
            If S1.Length > 7 Then
                StoreCharVal(PhoneNumberVal, S1)
                Exit Sub
            End If
        End If

        'try 4th location if NULL (maybe 1st time unit turned on)

        If S1 = Nothing Then
            S1 = GetSimPhoneNumber()

            StoreCharVal(PhoneNumberVal, S1)
        Else
            StoreCharVal(PhoneNumberVal, "UNKNOWN")
        End If

    End Sub


    Sub GetPhoneModel()

        Dim S1 As String
        S1 = ""

        Dim regK2 As Microsoft.Win32.RegistryKey
        regK2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\ActiveSync", True)

        If Not Object.Equals(regK2, Nothing) Then
            S1 = regK2.GetValue("DeviceModel")
            regK2.Close()
        End If

        If S1 = "" Then

            regK2 = Nothing

            regK2 = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Motorola\DWStartUP", True)

            If Not Object.Equals(regK2, Nothing) Then

                S1 = regK2.GetValue("DontLoadOnStartUp")
                regK2.Close()

                If S1 <> Nothing Then

                    StoreCharVal(PhoneModelVal, "MC65")

                Else

                    StoreCharVal(PhoneModelVal, "UNKNOWN")

                End If

            Else

                StoreCharVal(PhoneModelVal, "UNKNOWN")


            End If


        Else
            StoreCharVal(PhoneModelVal, S1)
        End If

    End Sub

End Module
