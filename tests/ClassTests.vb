' Exercises clsHTTP, jLog, clsINI and clsRegistrySimple directly, each test working in a fresh
' temp or run folder so files such as lesson.tmp and http.log land in a new current directory.
' Downloads go to the local Site from TestSupport or to one-shot replies from AnswerOnce, and are
' checked as category|message pairs. Logging is checked in both the list box and the file, and INI
' values are looked up by names in any case.
Imports System.Net
Imports System.Net.Sockets

Public Class ClassTests
    ''' <summary>Answers the next request on 127.0.0.1 with the status; returns a URL there.</summary>
    Private Shared Function AnswerOnce(ByVal status As String) As String
        ' Port 0 lets the system choose a free port, which is read back from LocalEndpoint after
        ' Start to build the URL.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        ' Task.Run lets AnswerOnce return the URL at once; the accept waits on a pool thread until
        ' the download connects.
        Threading.Tasks.Task.Run(
            Sub()
                Using client As TcpClient = listener.AcceptTcpClient()
                    Dim reader As New StreamReader(client.GetStream())
                    ' Discards the request line and headers up to the blank line; a Nothing at end
                    ' of stream also compares equal to "" in VB, so a closed connection ends the
                    ' loop too.
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim reply() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: 0" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    client.GetStream().Write(reply, 0, reply.Length)
                End Using
                ' Stopping after one client means each URL from AnswerOnce answers only once.
                listener.Stop()
            End Sub)
        Return "http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/lesson.MP3"
    End Function

    <Fact>
    Public Sub DownloadFileBinaryReportsEachOutcome()
        Using site As New Site
            Dim lesson As Byte() = site.Add("lesson.MP3")
            NewRunFolder()
            Dim http As New clsHTTP(New jLog("http.log"))
            Dim outcomes As New List(Of String)
            ' In order: a file on the site, a file not on it (404), a 400 and a 408 from
            ' AnswerOnce, and a port FreePort found free and released, so nothing listens there.
            For Each url As String In {site.Url & "lesson.MP3", site.Url & "missing.MP3", AnswerOnce("400 Bad Request"), AnswerOnce("408 Request Timeout"), "http://127.0.0.1:" & FreePort() & "/lesson.MP3"}
                Dim category As String = "", message As String = ""
                http.DownloadFileBinary("lesson.tmp", url, category, message)
                outcomes.Add(category & "|" & If(category = "NO CONNECTION", "", message))
            Next
            ' The pairs show the mapping: 200 gives OK with an empty message, 404 FAILED, 400 NOT
            ' AVAILABLE, 408 REDO with TIMEOUT, and no listener NO CONNECTION; status texts end
            ' with two spaces and the code in parentheses.
            Assert.Equal({"OK|", "FAILED|Not Found  (404) ", "NOT AVAILABLE|Bad Request  (400) ", "REDO|TIMEOUT", "NO CONNECTION|"}, outcomes)
            ' All five calls write to lesson.tmp, so the four failures must leave the first
            ' download's bytes in place.
            Assert.Equal(lesson, File.ReadAllBytes("lesson.tmp"))
        End Using
    End Sub

    <Fact>
    Public Sub TextAndBinaryTransfersGoBothWays()
        Using site As New Site
            NewRunFolder()
            Dim http As New clsHTTP(New jLog("http.log"))
            File.WriteAllLines(Path.Combine(site.Folder, "notes.txt"), {"first line", "second line"})
            ' DownloadFile saves under the given name in the current run folder, and the lines
            ' must come back unchanged.
            http.DownloadFile("notes.txt", site.Url & "notes.txt")
            Assert.Equal({"first line", "second line"}, File.ReadAllLines("notes.txt"))

            ' More uploads than the two connections a host gets at once.
            For i As Integer = 1 To 3
                ' The last line changes each round, so an upload that did not replace the previous
                ' one would fail the check.
                File.WriteAllLines("up.txt", {"one", "two", i.ToString()})
                ' The site's PUT creates the uploads folder, so the target path need not exist
                ' beforehand.
                http.UploadFile("up.txt", site.Url & "uploads/up.txt")
                Assert.Equal({"one", "two", i.ToString()}, File.ReadAllLines(Path.Combine(site.Folder, "uploads", "up.txt")))

                ' An upper bound of 10000 gives 10,001 random bytes, which the site reads in a
                ' loop until Content-Length is reached.
                Dim bytes(10000) As Byte
                Call New Random().NextBytes(bytes)
                File.WriteAllBytes("up.bin", bytes)
                http.UploadFileBinary("up.bin", site.Url & "uploads/up.bin")
                Assert.Equal(bytes, File.ReadAllBytes(Path.Combine(site.Folder, "uploads", "up.bin")))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LogWritesTheFileAndTheList()
        Dim file As String = Path.Combine(NewFolder(), "test.log")
        Dim list As New ListBox
        Dim log As New jLog(file, list)
        log.Log("plain")
        log.Log("#2Done")
        ' Log's two numbers decide whether an entry is kept: 2,3 appears and 3,2 is absent from
        ' both the list and the file.
        log.Log("shown", 2, 3)
        log.Log("hidden", 3, 2)
        ' LogVerbose goes to the file only: it is missing from the list but present among the
        ' lines.
        log.LogVerbose("verbose")
        log.Err("broken")
        log.close()
        ' In the list "#2Done" shows as one blank and Done without its prefix; plain entries have
        ' no "  :" prefix there, unlike in the file.
        Assert.Equal({" ", " ", "plain", " ", "Done", "shown", " ", "*** ERR : broken"}, list.Items.Cast(Of String)())
        Dim lines() As String = IO.File.ReadAllLines(file)
        ' Done is found by search because the file starts with header lines; in the file "#2Done"
        ' becomes two blank lines and an unprefixed Done.
        Dim done As Integer = Array.IndexOf(lines, "Done")
        Assert.Equal({"  :plain", " ", " ", "Done", "  :shown"}, lines.Skip(done - 3).Take(5))
        Assert.Contains("  :verbose", lines)
        Assert.Contains("Log Entry : ", IO.File.ReadAllText(file))
        Assert.DoesNotContain("  :hidden", lines)
        Assert.Equal("  :*** ERR : broken", lines.Last())
    End Sub

    <Fact>
    Public Sub ALogOverTheLimitStartsAfreshAndASmallerOneGoesOn()
        Dim file As String = Path.Combine(NewFolder(), "test.log")
        ' A small existing log is kept: opening and closing it leaves the old entry at the start.
        IO.File.WriteAllText(file, "old entry" & vbLf)
        Call New jLog(file).close()
        Assert.StartsWith("old entry", IO.File.ReadAllText(file))
        ' 1,500,001 characters is treated here as over the limit, so opening must replace the
        ' content with a fresh log whose header says Started log.
        IO.File.WriteAllText(file, New String("x"c, 1500001))
        Call New jLog(file).close()
        Assert.DoesNotContain("x", IO.File.ReadAllText(file))
        Assert.Contains("Started log", IO.File.ReadAllText(file))

        Dim log As New jLog(file)
        ' Init on a jLog already made for the same file opens it again; the file is not restarted,
        ' so the fresh log's header stays.
        log.Init(file)
        log.Log("reopened")
        log.close()
        Assert.Equal(3, Split(IO.File.ReadAllText(file), "Started log").Length - 1) ' the fresh log's header, then one each for the two opens
        Assert.EndsWith("  :reopened", IO.File.ReadAllText(file).TrimEnd())
    End Sub

    <Fact>
    Public Sub LoadIniReadsNamedValuesAndReportsErrors()
        Dim folder As String = NewFolder()
        Dim file As String = Path.Combine(folder, "settings.txt")
        ' Lines starting with #, * or ' are skipped, a later ' starts a note cut off the value,
        ' and the nameless line does not stop LoadINI from returning OK.
        IO.File.WriteAllLines(file, {"# comment = 1", "* star = 2", "' quote = 3", "Proxy = http://host:8080/ ' a note", "UserName = same", "Password = same", "Flag = yes", "Other = no", "=nameless"})
        Dim ini As New clsINI
        Assert.Equal("OK", ini.LoadINI(file))
        Assert.Equal("http://host:8080/", ini.getval("proxy"))
        Assert.Equal("same", ini.getval("USERNAME"))
        Assert.Equal("same", ini.getval("Password"))
        Assert.Equal("", ini.getval("# comment"))
        Assert.Equal("", ini.getval("missing"))
        Assert.True(ini.isYes("flag"))
        Assert.False(ini.isYes("Other"))
        Assert.False(ini.isYes("missing"))

        Dim nofile As String = Path.Combine(folder, "none.txt")
        ' A missing file gives its path followed by " not found" as the result.
        Assert.Equal(nofile & " not found", New clsINI().LoadINI(nofile))
        ' Two names differing only in case map to the same upper-cased key, and LoadINI answers
        ' with the read error text instead of OK.
        IO.File.WriteAllLines(file, {"Name = 1", "NAME = 2"})
        Assert.Equal("error reading file " & file, New clsINI().LoadINI(file))
    End Sub

    <Fact>
    Public Sub RegistryValuesAreSetAndReadBack()
        Dim reg As New clsRegistrySimple
        Dim value As String = "unchanged"
        ' Setting works only under a key that exists: the same call under NoSuchKey returns False.
        Assert.True(reg.SetRegkeyStrValue("SOFTWARE\Bramelor\Masechta", "TestValue", "abc"))
        Assert.True(reg.GetRegkeyValue("SOFTWARE\Bramelor\Masechta", "TestValue", value))
        Assert.Equal("abc", value)
        ' A failed read still sets value to "", replacing "abc".
        Assert.False(reg.GetRegkeyValue("SOFTWARE\Bramelor\NoSuchKey", "TestValue", value))
        Assert.Equal("", value)
        Assert.False(reg.SetRegkeyStrValue("SOFTWARE\Bramelor\NoSuchKey", "TestValue", "abc"))
    End Sub
End Class
