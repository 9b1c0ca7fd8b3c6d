' Overwrites part of an existing file in place: WriteVirtualFile seeks to byte offset StartPos and
' writes each character of the buffer as one byte, leaving the rest of the file unchanged. It
' returns False for an empty name or buffer, a missing file or a missing \dordalia\WHBox\ folder,
' and True after writing.
Imports System.IO

Module MemoryCard
    Public Function WriteVirtualFile(ByVal cFileName As String, ByVal cLineBuffer As String, ByVal StartPos As Integer)
        Dim WriteDone As Boolean = False
        Dim value() As Char
        Dim element As Char

        If cFileName = "" Then
            Return False
        End If

        If cLineBuffer = "" Then
            Return False
        End If

        If Directory.Exists("\dordalia\WHBox\") Then
            If File.Exists(cFileName) Then
                Using fs As New FileStream(cFileName, FileMode.Open, FileAccess.Write, FileShare.Write)
                    fs.Seek(StartPos, SeekOrigin.Begin)

                    value = cLineBuffer.ToCharArray

                    For Each element In value

                        fs.WriteByte(Asc(element))

                    Next

                    fs.Close()
                End Using
                WriteDone = True
            Else
                WriteDone = False
            End If
        End If

        Return WriteDone
    End Function

End Module
