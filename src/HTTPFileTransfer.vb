Module HTTPFileTransfer
    ''' <summary>
    ''' Sends a text file's bytes with HTTP PUT. Returns False if the file is missing, the PUT
    ''' throws a WebException, or the server size differs from the local file length.
    ''' </summary>
    Function UploadFile(ByVal localFile As String, ByVal uploadUrl As String)
        ' input parameters:
        'ByVal localFile As String              The full path and filename of the local file to be uploaded (sent) to the server"
        'ByVal uploadUrl As String              The full URLto which the local file will be uploaded


        Dim tmp As String
        Dim lBytesToSend As Integer
        Dim reader As System.IO.StreamReader

        If IO.File.Exists(localFile) = False Then
            Return False
        End If


        Dim request = CType(Net.WebRequest.Create(uploadUrl), Net.HttpWebRequest)

        request.Method = "PUT"
        ' The whole body is held in memory until it is sent, so memory use grows with file size.
        request.AllowWriteStreamBuffering = True
        request.Timeout = 20000
        ' 331 and 332 give user name and password when 331 is non-empty. Otherwise a fixed pair
        ' built into this code is used.
        If GetCharVal(RemoteUsernameVal) <> "" Then
            request.Credentials = New System.Net.NetworkCredential(CStr(GetCharVal(RemoteUsernameVal)), CStr(GetCharVal(RemotePasswordVal)))
        Else
            request.Credentials = New System.Net.NetworkCredential("DOMAIN\USER_PLACEHOLDER", "PASSWORD_PLACEHOLDER")
        End If

        Dim reqstream As System.IO.Stream
        reqstream = request.GetRequestStream


        Dim sw As New System.IO.StreamWriter(reqstream)

        reader = New System.IO.StreamReader(localFile)

        lBytesToSend = 0
        lBytesToSend = reader.BaseStream.Length

        tmp = ""

        ' The file's bytes go as they are, blank lines and line ends included, so the size on the
        ' server is the local length.
        reader.BaseStream.CopyTo(reqstream)

        reader.Close()

        ' Closing the writer also closes reqstream, so the body is complete before GetResponse
        ' sends the request.
        sw.Close()

        Dim bSentGood As Boolean
        bSentGood = True
        Try
            Dim response As Net.WebResponse
            response = request.GetResponse()
        Catch ex As Net.WebException
            If ex.Message <> "" Then
                bSentGood = False
            End If
        End Try

        reqstream.Close()
        request.Abort()
        request = Nothing
        reqstream = Nothing

        ' For one value of 343 the server size check is skipped and only the PUT result counts.
        If GetCharVal(PhoneModelVal) <> "T-Mobile_Rhodium" Then
            If bSentGood = True Then
                'check file size on server
                Threading.Thread.Sleep(50)
                Dim iSizeOfFileOnServer As Integer
                ' HTTPGetFileSize returns 0 or -1 when it cannot read a length, so a failed lookup
                ' also makes the upload count as failed.
                iSizeOfFileOnServer = CInt(HTTPGetFileSize(uploadUrl))

                If iSizeOfFileOnServer <> lBytesToSend Then
                    bSentGood = False
                End If
            End If
        End If

        Return bSentGood

    End Function

    ''' <summary>
    ''' Saves a text resource line by line with blank lines dropped. A WebException is swallowed, so
    ''' the caller cannot tell whether the download failed.
    ''' </summary>
    Public Sub DownloadFile(ByVal localFile As String, ByVal DownloadUrl As String)
        ' input parameters:
        'ByVal localFile As String              The full path and filename where the downloaded data will be written on the local file system.
        'ByVal DownloadUrl As String            The full URL from which the file will be downloaded from the web server
        Dim tmp As String

        tmp = ""

        'Create a request
        Dim request = Net.WebRequest.Create(DownloadUrl)
        request.Timeout = 20000


        'Read response into Reader
        Try

            Using response As System.Net.WebResponse = request.GetResponse()


                Dim rstream As System.IO.Stream
                rstream = response.GetResponseStream()


                Dim reader As System.IO.StreamReader

                ' The local file is created only after GetResponse succeeds, so a failed request
                ' leaves any existing file untouched.
                Using writer As New System.IO.StreamWriter(localFile)
                    reader = New System.IO.StreamReader(rstream)
                    Do
                        tmp = reader.ReadLine()
                        If tmp <> vbNullString Then

                            writer.WriteLine(tmp)
                        End If

                    Loop Until tmp Is Nothing

                    'Close Reader and Writer
                    reader.Close()
                    writer.Close()
                End Using

                'Close Streams
                rstream.Close()
                response.Close()
            End Using
        Catch ex As Net.WebException

        End Try

        request.Abort()
    End Sub

    ''' <summary>
    ''' Returns the Content-Length from a GET request. It is 0 if the first request fails and -1 if
    ''' the server sends no length.
    ''' </summary>
    Function HTTPGetFileSize(ByVal DownloadUrl As String) As Long
        ' input parameters:
        'ByVal DownloadUrl As String            The full URL of the file for which the size will be determined (in bytes)

        Dim ServerFileLen As Long

        ServerFileLen = 0
        'Create a request
        Dim req As System.Net.WebRequest
        req = System.Net.WebRequest.Create(DownloadUrl)
        req.Timeout = 20000
        req.PreAuthenticate = True


        Threading.Thread.Sleep(35)

        Dim response As System.Net.WebResponse

        'Read response into Reader
        Try

            response = req.GetResponse()

            Try
                ServerFileLen = response.ContentLength

                Dim i As Integer = 0
                ' Tries up to 11 more times, 35 ms apart, while the length is below 1. An
                ' exception during the retries keeps the last value read.
                For i = 0 To 10
                    If ServerFileLen < 1 Then 'WAIT UNTIL FOUND A DATA LENTH..
                        req.Abort()
                        Threading.Thread.Sleep(35)
                        req = Nothing
                        req = System.Net.WebRequest.Create(DownloadUrl)
                        response = req.GetResponse()
                        ServerFileLen = response.ContentLength
                    End If
                Next i
            Catch ex As Exception

            End Try
            response.Close()
        Catch ex As Net.WebException

        End Try


        req.Abort()
        response = Nothing
        req = Nothing

        Return ServerFileLen

    End Function

    ''' <summary>
    ''' Returns only the first line of the response. Returns "FAILED" when the request fails or that
    ''' line is empty.
    ''' </summary>
    Function HTTPGetPageContent(ByVal DownloadUrl As String)
        ' input parameters:
        'ByVal DownloadUrl As String        The full URL of the resource whose content will be downloaded (usually; a text file)

        Dim tmp As String

        tmp = "FAILED"

        'Create a request
        Dim req As System.Net.WebRequest
        req = System.Net.WebRequest.Create(DownloadUrl)
        req.Timeout = 25000

        'Read response into Reader
        Try
            Dim response As System.Net.WebResponse
            response = req.GetResponse()
            Dim rstream As System.IO.Stream
            rstream = response.GetResponseStream()
            Dim reader As New System.IO.StreamReader(rstream)
            tmp = reader.ReadLine
            If tmp = vbNullString Then tmp = "FAILED"

            'Close Reader
            reader.Close()

            'Close Streams
            rstream.Close()
            response.Close()
        Catch ex As Net.WebException

        End Try

        req.Abort()

        Return tmp

    End Function

    ''' <summary>
    ''' Each entry is one line prefixed with the current date and time.
    ''' </summary>
    Public Sub WriteHTTPLog(ByVal WriteBuffer As String)

        If IO.File.Exists("\dordalia\HTTP.LOG") Then
        Else
            Using streamWriter As New IO.StreamWriter("\dordalia\HTTP.LOG")
                streamWriter.WriteLine(Now & " " & WriteBuffer)
                streamWriter.Flush()
                streamWriter.Close()
            End Using
            ' Skips the append so a newly created log does not get the entry twice.
            GoTo DoneWriteLog
        End If

        Dim sw As IO.StreamWriter = IO.File.AppendText("\dordalia\HTTP.LOG")
        sw.WriteLine(Now & " " & WriteBuffer)
        sw.Flush()
        sw.Close()

DoneWriteLog:

    End Sub

    ''' <summary>
    ''' Sends the file bytes unchanged in 4 KB chunks, so the server size can be compared directly
    ''' with the local length. Any exception returns False.
    ''' </summary>
    Function UploadFileBinary(ByVal localFile As String, ByVal uploadUrl As String)
        ' input parameters:
        'ByVal localFile As String              The full path and filename of the local file to be uploaded (sent) to the server"
        'ByVal uploadUrl As String              The full URLto which the local file will be uploaded

        Dim lBytesToSend As Integer
        lBytesToSend = 0

        If IO.File.Exists(localFile) = False Then
            Return False
        End If

        Dim DidItgoFine As Boolean
        DidItgoFine = True
        'Create a request
        Try

            Dim request = CType(Net.WebRequest.Create(uploadUrl), Net.HttpWebRequest)
            request.Method = "PUT"
            request.AllowWriteStreamBuffering = True
            request.Timeout = 20000

            If GetCharVal(RemoteUsernameVal) <> "" Then
                request.Credentials = New System.Net.NetworkCredential(CStr(GetCharVal(RemoteUsernameVal)), CStr(GetCharVal(RemotePasswordVal)))
            Else
                request.Credentials = New System.Net.NetworkCredential("DOMAIN\USER_PLACEHOLDER", "PASSWORD_PLACEHOLDER")
            End If

            Dim reqstream As System.IO.Stream
            reqstream = request.GetRequestStream

            Dim freader As System.IO.FileStream

            freader = New System.IO.FileStream(localFile, System.IO.FileMode.Open, System.IO.FileAccess.Read)

            lBytesToSend = freader.Length

            Dim data(4095) As Byte

            Dim bytesread As Integer
            bytesread = 0

            bytesread = freader.Read(data, 0, data.Length)
            Do
                ' A zero-byte file writes a single empty chunk and then the loop ends.
                reqstream.Write(data, 0, bytesread)
                bytesread = freader.Read(data, 0, data.Length)
            Loop While bytesread > 0

            freader.Close()
            reqstream.Close()

            Try
                Dim response As Net.WebResponse
                response = request.GetResponse
            Catch ex As Net.WebException
                If ex.Message <> "" Then
                    DidItgoFine = False
                End If
            End Try


            reqstream.Close()
            request.Abort()


            If GetCharVal(PhoneModelVal) <> "T-Mobile_Rhodium" Then

                'check file size on server
                If DidItgoFine = True Then
                    Dim iSizeOfFileOnServer As Integer
                    iSizeOfFileOnServer = CInt(HTTPGetFileSize(uploadUrl))

                    If iSizeOfFileOnServer <> lBytesToSend Then
                        DidItgoFine = False
                    End If
                End If
            End If

        Catch ex As Exception
            DidItgoFine = False
        End Try

        Return DidItgoFine


    End Function

    ''' <summary>
    ''' Streams the response to the file in 4 KB chunks. FileMode.Create overwrites an existing
    ''' file. Exceptions from the request are not caught here.
    ''' </summary>
    Function DownloadFileBinary(ByVal localFile As String, ByVal downloadUrl As String)
        ' input parameters:
        'ByVal localFile As String      The full path and filename where the downloaded data will be written on the local file system.
        'ByVal DownloadUrl As String    The full URL from which the file will be downloaded from the web server

        If IO.File.Exists(localFile) = False Then
            IO.File.Delete(localFile)
        End If
        Dim bytesread As Integer
        Dim data() As Byte
        Dim localFileSize As Integer
        localFileSize = 0

        Dim ServerFileLen As Integer


        'Create a request
        Dim request = CType(Net.WebRequest.Create(downloadUrl), Net.HttpWebRequest)

        request.Method = "GET"
        request.Timeout = 20000

        If GetCharVal(RemoteUsernameVal) <> "" Then
            request.Credentials = New System.Net.NetworkCredential(CStr(GetCharVal(RemoteUsernameVal)), CStr(GetCharVal(RemotePasswordVal)))
        Else
            request.Credentials = New System.Net.NetworkCredential("DOMAIN\USER_PLACEHOLDER", "PASSWORD_PLACEHOLDER")
        End If

        'Read response into Stream
        Using response As Net.HttpWebResponse = CType(request.GetResponse(), Net.HttpWebResponse)

            Dim stream As IO.Stream
            stream = response.GetResponseStream

            Using writer As New System.IO.FileStream(localFile, System.IO.FileMode.Create)

                'Counting variable
                bytesread = 0

                data = New Byte(4095) {}
                bytesread = stream.Read(data, 0, data.Length)

                Do
                    writer.Write(data, 0, bytesread)
                    bytesread = stream.Read(data, 0, data.Length)
                Loop While bytesread > 0

                'close stream and writer
                stream.Close()
                localFileSize = writer.Length
                writer.Close()
            End Using
        End Using
        request.Abort()

        DownloadFileBinary = False
        ' Makes a second GET to read the size and returns True only when it equals the number of
        ' bytes written.
        ServerFileLen = HTTPGetFileSize(downloadUrl)
        If ServerFileLen = localFileSize Then
            DownloadFileBinary = True
        Else
            DownloadFileBinary = False
        End If

    End Function

    Public Sub RefreshFile(ByVal Filename As String)
        DownloadFile("\dordalia\" & Filename, "http://" & starter.CurrentIpAddress.Trim & "/DemoTickets/" & Filename)
    End Sub

End Module
