Imports System.IO
Imports System.Net

''' <summary>
''' Wraps HttpWebRequest calls for fetching and sending files; only DownloadFileBinary reports
''' outcomes as category strings, while the other transfer methods show errors or let them
''' propagate.
''' </summary>
Public Class clsHTTP
    Private log As jLog

    ''' <summary>
    ''' Relative name, so it is looked up in the process's current working directory.
    ''' </summary>
    Const cProxyFile As String = "MasechtaDownloaderProxy.txt"

    ''' <summary>
    ''' While Nothing, DownloadFileBinary keeps the system default proxy.
    ''' </summary>
    Private myProxy As System.Net.WebProxy = Nothing

    Public Sub New(ByVal hlog As jLog)
        log = hlog
        myProxy = get_proxy()
    End Sub

    ''' <summary>
    ''' resp_category ends as OK, REDO, FAILED, NOT AVAILABLE, FAILED OTHER or NO CONNECTION;
    ''' resp_msg is only written on the non-OK paths, so a success leaves the caller's previous text
    ''' in place.
    ''' </summary>
    Public Sub DownloadFileBinary(ByVal localFile As String, ByVal downloadUrl As String, ByRef resp_category As String, ByRef resp_msg As String)
        ' Make the request
        Dim readBufferSize As Integer = 32768
        Try
            Dim request As HttpWebRequest = WebRequest.Create(downloadUrl)
            request.Method = "GET"
            If Not myProxy Is Nothing Then
                request.Proxy = myProxy
            End If
            Dim response As HttpWebResponse = request.GetResponse()
            ' GetResponse throws a WebException for 4xx and 5xx replies, so this Else only sees
            ' other success codes such as 206, which become FAILED OTHER.
            If response.StatusCode = HttpStatusCode.OK Then
                ' Read the response into a Stream object.
                Dim responseStream As Stream
                responseStream = response.GetResponseStream()

                Dim fs As New FileStream(localFile, FileMode.Create)

                'Read the bytes in responseStream and copy them to content.  
                ' The VB bound is the last index, so an upper bound of 32768 gives a 32769-byte
                ' buffer.
                Dim byteContent(readBufferSize) As Byte
                Try
                    ' Read may return fewer bytes than asked and returns 0 only at end of stream, so
                    ' each pass writes exactly byteSize bytes.
                    Dim byteSize As Integer = responseStream.Read(byteContent, 0, byteContent.Length)

                    Do While byteSize > 0

                        fs.Write(byteContent, 0, byteSize)
                        byteSize = responseStream.Read(byteContent, 0, byteContent.Length)
                        ' Keeps the window responsive between chunks; other UI events can run in the
                        ' middle of the download.
                        Application.DoEvents()
                    Loop
                Finally
                    responseStream.Close()

                    fs.Close()
                End Try

                resp_category = "OK"
            Else
                map_response_status(response, resp_category, resp_msg)
            End If
        Catch ex As WebException
            ' Response is Nothing when no reply arrived, for example a failed name lookup or
            ' refused connection; otherwise the server's error status is mapped like a normal
            ' reply.
            Dim resp As HttpWebResponse = ex.Response
            If resp Is Nothing Then
                resp_category = "NO CONNECTION"
                resp_msg = ex.Message
            Else
                map_response_status(resp, resp_category, resp_msg)
            End If
        Catch e As Exception
            ' Reached by local file errors, and by a URI whose WebRequest.Create result is not an
            ' HttpWebRequest.
            resp_category = "FAILED OTHER"
            resp_msg = e.Message
        End Try
    End Sub
    ''' <summary>
    ''' The message starts as description plus numeric code, e.g. a 404 described as Not Found gives
    ''' "Not Found  (404) "; only the OK and timeout cases replace it.
    ''' </summary>
    Public Sub map_response_status(ByVal resp As System.Net.HttpWebResponse, ByRef out_category As String, ByRef out_msg As String)
        out_msg = resp.StatusDescription & "  (" & resp.StatusCode & ") "
        ' A 408 becomes REDO so the caller can retry; any code not listed becomes FAILED OTHER.
        Select Case resp.StatusCode
            Case System.Net.HttpStatusCode.OK
                out_category = "OK"
                out_msg = "OK"

            Case System.Net.HttpStatusCode.RequestTimeout
                out_category = "REDO"
                out_msg = "TIMEOUT"

            Case System.Net.HttpStatusCode.NotFound
                out_category = "FAILED"

            Case System.Net.HttpStatusCode.BadRequest
                out_category = "NOT AVAILABLE"

            Case Else
                out_category = "FAILED OTHER"

        End Select

    End Sub

    ''' <summary>
    ''' Logs the system default proxy for the download site for diagnosis only, then builds a
    ''' WebProxy from the settings file; returns Nothing when the file is absent or fails to load,
    ''' or after an exception that is shown in a message box.
    ''' </summary>
    Public Function get_proxy() As System.Net.WebProxy
        Dim ini As clsINI
        Dim ini_result As String = ""
        Dim new_proxy As System.Net.WebProxy
        Dim theProxy As String
        Dim theUserName As String
        Dim thePassword As String
        Dim rq As System.Net.HttpWebRequest
        Try
            log.Log("Obtaining a web request to daf yomi so we can look at the proxy")
            ' create an empty request for the download site
            rq = System.Net.WebRequest.Create(cgDafYomiURL)
            ' the actual properties should be there now.

            log.Log("Obtaining the default proxy wrapper")
            ' rq will return a wrapper to the default proxy object
            Dim p_wrapper As System.Net.IWebProxy
            p_wrapper = rq.Proxy
            If p_wrapper Is Nothing Then
                log.Log("No Proxy is set as default")
            Else
                ' see what the proxy address is for the url we are actually using
                Dim def_proxy As System.Uri
                Dim targetURI As System.Uri
                targetURI = New System.Uri(cgDafYomiURL)
                ' GetProxy returns the proxy chosen for this URI, or the URI itself when the host
                ' is bypassed.
                def_proxy = p_wrapper.GetProxy(targetURI)
                If def_proxy Is Nothing Then
                    log.Log("No Proxy is set as default")
                Else
                    If def_proxy.AbsoluteUri.Equals(String.Empty) Then
                        log.Log("No Proxy is set as default, address URL is empty")

                    Else
                        log.Log(String.Format("The actual default Proxy settings are {0}", def_proxy.AbsoluteUri))
                    End If

                End If

            End If

            ' read the proxy settings from a file
            If File.Exists(cProxyFile) Then
                ini = New clsINI

                ' Any result but "OK" leaves new_proxy unassigned, so Nothing is returned.
                ini_result = ini.LoadINI(cProxyFile)
                If ini_result = "OK" Then
                    new_proxy = New System.Net.WebProxy
                    theProxy = ini.getval("Proxy")
                    theUserName = ini.getval("UserName")
                    thePassword = ini.getval("Password")

                    If Not theProxy.Equals(String.Empty) Then
                        ' Text that is not an absolute URI throws here and ends in the Catch.
                        new_proxy.Address = New Uri(theProxy)
                    End If
                    ' Credentials are attached only when both values are non-empty; a UserName
                    ' with a blank Password gives a proxy without credentials.
                    If Not (theUserName.Equals(String.Empty) Or thePassword.Equals(String.Empty)) Then

                        new_proxy.Credentials = New System.Net.NetworkCredential(theUserName, thePassword)

                    End If
                Else
                    log.Log("***Failed to read Proxy file: " & cProxyFile)
                End If

            End If

            get_proxy = new_proxy

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & ex.Source, MsgBoxStyle.Critical)
            log.Log(ex.Message & vbCrLf & ex.Source)
            get_proxy = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends the file as text with PUT line by line, so line endings become the writer's newline
    ''' and a final newline is always added.
    ''' </summary>
    Public Sub UploadFile(ByVal localFile As String, ByVal uploadUrl As String)

        ' Make the request
        Dim request As HttpWebRequest = WebRequest.Create(uploadUrl)
        request.Method = "PUT"
        ' Buffering lets the body be written without a ContentLength, holding the whole file in
        ' memory until it is sent.
        request.AllowWriteStreamBuffering = True

        ' Create a stream for writing
        Dim newStream As Stream = request.GetRequestStream()
        Dim writer As New StreamWriter(newStream)

        ' Create a Reader for the file
        Dim reader As New StreamReader(localFile)

        Try
            ' Write the contents of the file to the server
            Dim line As String = reader.ReadLine
            Do Until line Is Nothing
                writer.WriteLine(line)
                line = reader.ReadLine
            Loop
        Finally
            ' Close the reader and writer
            reader.Close()
            ' Closing the writer closes the request stream, which must happen before GetResponse; an
            ' error reply then throws a WebException to the caller.
            writer.Close()
        End Try

        ' Make the response
        Dim response As HttpWebResponse = request.GetResponse()
        response.Close()
    End Sub
    ''' <summary>
    ''' Byte-copy counterpart of UploadFile, so binary content is sent unchanged; the 4096 bound
    ''' gives a 4097-byte buffer.
    ''' </summary>
    Public Sub UploadFileBinary(ByVal localFile As String, ByVal uploadUrl As String)

        ' Make the request
        Dim request As HttpWebRequest = WebRequest.Create(uploadUrl)
        request.Method = "PUT"
        request.AllowWriteStreamBuffering = True

        ' Create a stream for writing
        Dim newStream As Stream = request.GetRequestStream()

        Dim readBufferSize As Integer = 4096
        Dim fs As New FileStream(localFile, FileMode.Open)

        Dim byteContent(readBufferSize) As Byte
        Try
            Dim byteSize As Integer = fs.Read(byteContent, 0, byteContent.Length)

            Do While byteSize > 0
                newStream.Write(byteContent, 0, byteSize)
                byteSize = fs.Read(byteContent, 0, byteContent.Length)
            Loop
        Finally
            fs.Close()
            newStream.Close()
        End Try

        ' Make the response
        Dim response As HttpWebResponse = request.GetResponse()
        response.Close()
    End Sub

    ''' <summary>
    ''' Text download that ignores myProxy; WebExceptions appear as message boxes, while failures
    ''' creating the request or writing the local file propagate to the caller.
    ''' </summary>
    Public Sub DownloadFile(ByVal localFile As String, ByVal downloadUrl As String)
        ' Make the request
        Dim request As HttpWebRequest = WebRequest.Create(downloadUrl)
        request.Method = "GET"
        Try
            Dim response As HttpWebResponse = request.GetResponse()

            ' Read the response into a Stream object.
            Dim responseStream As Stream = response.GetResponseStream()
            Dim Reader As StreamReader = New StreamReader(responseStream)

            Dim Writer As New StreamWriter(localFile)

            Try
                Dim line As String = Reader.ReadLine
                Do Until line Is Nothing
                    Writer.WriteLine(line)
                    line = Reader.ReadLine
                Loop
            Finally
                Reader.Close()
                Writer.Close()
            End Try
        Catch wExc As WebException
            MsgBox(wExc.Message, MsgBoxStyle.Critical)
            ' Only a ProtocolError carries the server's reply, so the status code and description
            ' are shown just in that case.
            If wExc.Status = WebExceptionStatus.ProtocolError Then

                'The server returned a protocol error
                'Get HttpWebResponse so you can check the HTTP status code
                'or headers
                MsgBox("Status Code : " & CType(wExc.Response, HttpWebResponse).StatusCode)
                MsgBox("Status Description : " & CType(wExc.Response, HttpWebResponse).StatusDescription)

            End If
        End Try
    End Sub


End Class
