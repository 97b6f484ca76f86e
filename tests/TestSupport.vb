Imports System.Diagnostics
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

Friend Module TestSupport
    Public ReadOnly BinFolder As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>A new empty folder under the temp folder.</summary>
    Function NewFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "md-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>A run folder as the installer leaves it, made the current folder.</summary>
    Function NewRunFolder(Optional ByVal withReadme As Boolean = True) As String
        Dim dir As String = NewFolder()
        File.Copy(Path.Combine(BinFolder, "DafYomiList.txt"), Path.Combine(dir, "DafYomiList.txt"))
        If withReadme Then File.Copy(Path.Combine(BinFolder, "readme.html"), Path.Combine(dir, "readme.html"))
        Environment.CurrentDirectory = dir
        Return dir
    End Function

    ''' <summary>The installer's registry value, back to what it is before any download.</summary>
    Sub ResetSaveDir()
        Call New clsRegistrySimple().SetRegkeyStrValue("SOFTWARE\Bramelor\Masechta", "Directory", "TEMP")
    End Sub

    ''' <summary>
    ''' Runs action; each modal box that opens meanwhile is recorded as "title|text" and, once it
    ''' is up, handed to answer, which closes it (Close by default).
    ''' </summary>
    Function Dialogs(ByVal action As Action, Optional ByVal answer As Action(Of Form) = Nothing) As List(Of String)
        Dim seen As New List(Of String)
        Dim up As New List(Of Form)
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(o) o.Modal AndAlso o.Visible).ToArray()
                    If up.Contains(f) Then
                        up.Remove(f)
                        If answer Is Nothing Then f.Close() Else answer(f)
                    Else
                        up.Add(f)
                        Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        seen.Add(f.Text & "|" & If(text Is Nothing, "", CStr(text.GetValue(f))))
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Dispose()
        End Try
        Return seen
    End Function

    Function FreePort() As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        FreePort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Sub WaitForPort(ByVal port As Integer)
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                    Return
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    ''' <summary>Writes the program's proxy file into the current folder.</summary>
    Sub WriteProxyFile(ByVal ParamArray lines() As String)
        File.WriteAllLines("MasechtaDownloaderProxy.txt", lines)
    End Sub
End Module

''' <summary>The download site's stand-in, serving a temporary folder on 127.0.0.1.</summary>
Friend Class Site
    Implements IDisposable
    Public ReadOnly Folder As String = NewFolder()
    Public ReadOnly Port As Integer = FreePort()
    Private ReadOnly server As Process

    Sub New()
        server = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(BinFolder, "DownloadSite.exe") & """ " & Port & " """ & Folder & """") With {.UseShellExecute = False})
        WaitForPort(Port)
    End Sub

    ReadOnly Property Url As String
        Get
            Return "http://127.0.0.1:" & Port & "/"
        End Get
    End Property

    ''' <summary>Puts a file of random bytes on the site under the path; returns the bytes.</summary>
    Function Add(ByVal sitePath As String) As Byte()
        Dim bytes(5000) As Byte
        Call New Random().NextBytes(bytes)
        Dim file As String = Path.Combine(Folder, sitePath)
        Directory.CreateDirectory(Path.GetDirectoryName(file))
        IO.File.WriteAllBytes(file, bytes)
        Return bytes
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        server.Kill()
        server.WaitForExit()
    End Sub
End Class
