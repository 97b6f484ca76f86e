' Stand-in for the download site, which this machine can't reach: serves the files of a folder
' over HTTP on 127.0.0.1, by the request's path, also when the request line holds the whole URL
' (as requests sent through a proxy do). GET answers 200 with the file's bytes, or 404 when there
' is no such file; PUT stores the body at that path.
' Usage: mono DownloadSite.exe <port> <folder>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module DownloadSite
    Sub Main(ByVal args() As String)
        Dim root As String = Path.GetFullPath(args(1))
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Serve(client.GetStream(), root)
                Catch ex As Exception
                    Console.Error.WriteLine(ex.Message)
                End Try
            End Using
        Loop
    End Sub

    Private Function ReadLine(ByVal s As Stream) As String
        Dim sb As New StringBuilder
        Dim b As Integer = s.ReadByte()
        Do While b >= 0 AndAlso b <> 10
            If b <> 13 Then sb.Append(ChrW(b))
            b = s.ReadByte()
        Loop
        Return sb.ToString()
    End Function

    Private Sub Answer(ByVal s As Stream, ByVal status As String, ByVal body() As Byte)
        Dim head() As Byte = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        s.Write(head, 0, head.Length)
        s.Write(body, 0, body.Length)
    End Sub

    Private Sub Serve(ByVal s As NetworkStream, ByVal root As String)
        Dim request() As String = ReadLine(s).Split(" "c)
        If request.Length < 2 Then Return ' a connection with no request
        Dim length As Integer = 0
        Dim header As String = ReadLine(s)
        Do While header <> ""
            Dim name As String = header.Split(":"c)(0).Trim().ToLower()
            Dim value As String = header.Substring(header.IndexOf(":"c) + 1).Trim()
            If name = "content-length" Then length = CInt(value)
            If name = "expect" Then s.Write(Encoding.ASCII.GetBytes("HTTP/1.1 100 Continue" & vbCrLf & vbCrLf), 0, 25)
            header = ReadLine(s)
        Loop
        Dim target As String = request(1)
        If Not target.StartsWith("/") Then target = New Uri(target).AbsolutePath
        Dim file As String = Path.Combine(root, Uri.UnescapeDataString(target).TrimStart("/"c))

        If request(0) = "PUT" Then
            Dim body(length - 1) As Byte
            Dim got As Integer = 0
            Do While got < length
                Dim n As Integer = s.Read(body, got, length - got)
                If n = 0 Then Exit Do
                got += n
            Loop
            Directory.CreateDirectory(Path.GetDirectoryName(file))
            IO.File.WriteAllBytes(file, body)
            Answer(s, "201 Created", New Byte() {})
        ElseIf IO.File.Exists(file) Then
            Answer(s, "200 OK", IO.File.ReadAllBytes(file))
        Else
            Answer(s, "404 Not Found", New Byte() {})
        End If
    End Sub
End Module
