' Records and checks a setup date. WriteMustDoSetupDate replaces \dordalia\SetupDate.txt with
' today's date, and MustDoSetupCheck returns True only when that file's first line equals today's
' date formatted the same way. SetTheSetupFlag stores ZZ as the setup value, but only for one
' client name.
Imports System.IO

Module MustDoSetup

    Public Sub WriteMustDoSetupDate()
        If File.Exists("\dordalia\SetupDate.txt") Then
            File.Delete("\dordalia\SetupDate.txt")
        End If

        Using objWriteFile As New StreamWriter("\dordalia\SetupDate.txt")
            objWriteFile.WriteLine(System.DateTime.Today.ToString())

            objWriteFile.Flush()
            objWriteFile.Close()
        End Using
    End Sub

    Public Sub SetTheSetupFlag()
        If GetCharVal(ClientName) = "IXRAREX" Then
            StoreCharVal(MustDoSetupVal, "ZZ")
        End If
    End Sub

    Public Function MustDoSetupCheck()
        Dim TimeStamp As String = ""
        Dim RecLen As Integer
        RecLen = 1

        If File.Exists("\DORDALIA\SetupDate.txt") Then
            Using objReadFile As New StreamReader("\DORDALIA\SetupDate.txt")
                TimeStamp = objReadFile.ReadLine()

                objReadFile.Close()
                ' An empty file or an empty first line becomes temp, which never equals a date, so
                ' the check returns False.
                If TimeStamp = Nothing Then
                    TimeStamp = "temp"
                End If
            End Using
        Else
            Return False
        End If
        ' timeStamp is now the date from the setup file

        If System.DateTime.Today.ToString() = TimeStamp Then
            ' Both sides come from DateTime.Today.ToString(), so a match also depends on the same
            ' date format being in effect when the file was written.
            Return True
        End If
        ' If not return false and get out.

        Return False
    End Function

End Module
