''' <summary>
''' Drives frmMain end to end against a local Site serving random-byte files, reached through a
''' proxy file that points at it. ShowMain resets the saved folder in the registry, makes a fresh
''' run folder with that proxy file, and only then creates and shows the form. Tests set the
''' tractate range and format, click Run, and check the downloaded files, the list box, the status
''' bar, the registry and MasechtaDownloader.log. The last two tests create clsHTTP directly to see
''' how the proxy file is read.
''' </summary>
Public Class DownloadTests
    ''' <summary>A main window ready to download from the site, into a new main folder.</summary>
    Private Shared Function ShowMain(ByVal site As Site, ByRef mainFolder As String) As frmMain
        ResetSaveDir()
        NewRunFolder()
        ' With the site as proxy, requests for full URLs on the download host reach the site with
        ' the whole URL on the request line, which it turns back into a path.
        WriteProxyFile("Proxy = " & site.Url)
        mainFolder = NewFolder()
        Dim form As New frmMain
        form.Show()
        ' Set after Show, so it replaces the folder the form shows at start.
        form.txtDir.Text = mainFolder
        Return form
    End Function

    Private Shared Function Listed(ByVal form As frmMain) As String()
        ' ToString lets items of any type compare as strings.
        Return form.lbLog.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    <Fact>
    Public Sub DownloadFetchesBothSidesOfEachDafIntoTheTractateFolder()
        Using site As New Site
            Dim served As New Dictionary(Of String, Byte())
            ' Berachot starts at daf 2 on the form, so To = 3 asks for exactly these four sides.
            For Each name As String In {"berachot_002a", "berachot_002b", "berachot_003a", "berachot_003b"}
                served(name) = site.Add("content/dafyomi/MP3/Berachot/" & name & ".MP3")
            Next
            Dim main As String = Nothing
            Dim form As frmMain = ShowMain(site, main)
            form.txtto.Text = "3"
            form.cmdRun.PerformClick()

            Dim folder As String = Path.Combine(main, "Berachot")
            For Each file As KeyValuePair(Of String, Byte()) In served
                ' Files go into a tractate subfolder with a capital, while file names stay lower
                ' case.
                Assert.Equal(file.Value, IO.File.ReadAllBytes(Path.Combine(folder, file.Key & ".MP3")))
            Next
            ' A successful run leaves no .tmp file in the tractate folder.
            Assert.Empty(Directory.GetFiles(folder, "*.tmp"))
            Assert.Contains("Successfully downloaded all files", Listed(form))
            ' The status bar's second panel keeps the last file read.
            Assert.Equal("Reading: berachot_003b.MP3", form.stbar.Panels(1).Text)
            Dim saved As String = ""
            ' A finished run saves the main folder to the registry in place of the TEMP that
            ' ResetSaveDir wrote.
            Assert.True(New clsRegistrySimple().GetRegkeyValue("SOFTWARE\Bramelor\Masechta", "Directory", saved))
            Assert.Equal(main, saved)

            ' A second run finds all four files present and lists a skip for each.
            form.cmdRun.PerformClick()
            Assert.Equal(4, Listed(form).Count(Function(l) l.EndsWith("is already in the PC's directory, download skipped")))
            form.Close()
            Dim log As String = File.ReadAllText("MasechtaDownloader.log")
            Assert.Contains("Start download of berachot, from daf: 2 to 3", log)
            ' The expected path joins main and Berachot with a backslash, as the program's own log
            ' line does.
            Assert.Contains("Downloading to: " & main & "\Berachot\berachot_003b.MP3", log)
            Assert.Contains("Successfully downloaded all files", log)
            Assert.EndsWith("Download Complete", log.TrimEnd())
        End Using
    End Sub

    <Fact>
    Public Sub AnInvalidDafRangeGivesItsBoxAndFetchesNothing()
        Using site As New Site
            site.Add("content/dafyomi/MP3/Berachot/berachot_002a.MP3")
            Dim main As String = Nothing
            Dim form As frmMain = ShowMain(site, main)
            form.txtFrom.Text = "x"
            ' The non-numeric From gives the first box, recorded as title|text and closed by
            ' Dialogs.
            Dim boxes As List(Of String) = Dialogs(Sub() form.cmdRun.PerformClick())
            form.txtFrom.Text = "2"
            ' From 2 is valid, but To 65 is rejected as a range, giving the second box.
            form.txtto.Text = "65"
            boxes.AddRange(Dialogs(Sub() form.cmdRun.PerformClick()))
            Assert.Equal({"Input Error|Invalid daf numbers " & vbCrLf & "Please correct", "Input Error|Invalid daf numbers range " & vbCrLf & "Please correct"}, boxes)
            ' Neither rejected click creates the tractate folder.
            Assert.False(Directory.Exists(Path.Combine(main, "Berachot")))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub AMissingFileIsRetriedReportedAndThePassRunsAgain()
        Using site As New Site
            site.Add("content/dafyomi/MP3/Berachot/berachot_002a.MP3")
            Dim main As String = Nothing
            Dim form As frmMain = ShowMain(site, main)
            ' Only 002a is on the site, so 002b fails with 404; checking cbRetry sets one retry,
            ' so the whole pass runs twice.
            form.txtto.Text = "2"
            form.cbRetry.Checked = True
            ' The lower bound shows the waits really happen; the upper one keeps a hang from
            ' passing.
            Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
            form.cmdRun.PerformClick()
            form.Close()
            Assert.InRange(watch.Elapsed.TotalSeconds, 2 * 3 * 10 + 36, 200) ' 10 s before each retry, 36 s between passes

            Dim folder As String = Path.Combine(main, "Berachot")
            ' The missing side leaves no file behind, only the served one remains.
            Assert.Equal({Path.Combine(folder, "berachot_002a.MP3")}, Directory.GetFiles(folder))
            Dim log() As String = File.ReadAllLines("MasechtaDownloader.log").Select(Function(l) l.Trim()).ToArray()
            Dim missing As String = ":Downloading to: " & main & "\Berachot\berachot_002b.MP3"
            ' 002b is started once in each of the two passes and retried three times in each,
            ' giving 2 and 6.
            Assert.Equal(2, log.Count(Function(l) l = missing))
            Assert.Equal(6, log.Count(Function(l) l = ":Retrying to download to: " & main & "\Berachot\berachot_002b.MP3"))
            ' Two lines after the Downloading line comes FAILED, then the status text with the
            ' code.
            Assert.Equal(":FAILED", log(Array.IndexOf(log, missing) + 2))
            Assert.Equal(":Not Found  (404)", log(Array.IndexOf(log, missing) + 3))
            ' Both the starred and the plain summary are logged, along with the re-attempt and the
            ' final note that no retries remain.
            Assert.Contains(":*** Download encountered errors on 1 files", log)
            Assert.Contains(":Re-Attempting the download", log)
            Assert.Contains(":Download encountered errors on 1 files", log)
            Assert.Contains(":No more retries scheduled", log)
        End Using
    End Sub

    <Fact>
    Public Sub RmFilesComeFromTheRaFolder()
        Using site As New Site
            Dim side As Byte() = site.Add("content/dafyomi/RA/Berachot/berachot_002a.RM")
            site.Add("content/dafyomi/RA/Berachot/berachot_002b.RM")
            Dim main As String = Nothing
            Dim form As frmMain = ShowMain(site, main)
            ' RM makes the form fetch from the RA folder and save with the .RM extension.
            form.cmbMusic.Text = "RM"
            form.txtto.Text = "2"
            form.cmdRun.PerformClick()
            Assert.Contains("Successfully downloaded all files", Listed(form))
            Assert.Equal(side, File.ReadAllBytes(Path.Combine(main, "Berachot", "berachot_002a.RM")))
            form.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Creates clsHTTP in a fresh run folder with the given proxy file and returns what its
    ''' constructor logged; the object is not used further.
    ''' </summary>
    Private Shared Function Proxied(ByVal ParamArray proxyFile() As String) As String
        NewRunFolder()
        WriteProxyFile(proxyFile)
        Dim log As New jLog("proxy.log")
        Dim http As New clsHTTP(log)
        ' Closed before reading so the whole log can be read back.
        log.close()
        Return File.ReadAllText("proxy.log")
    End Function

    <Fact>
    Public Sub TheProxyFileSendsDownloadsThroughItsProxy()
        Using site As New Site
            Dim lesson As Byte() = site.Add("content/dafyomi/MP3/Berachot/berachot_002a.MP3")
            NewRunFolder()
            ' A comment line, a trailing note after the URL and credentials are all accepted, and
            ' the download still reaches the site.
            WriteProxyFile("# the site's stand-in", "Proxy = " & site.Url & " ' on this machine", "UserName = someone", "Password = secret")
            Dim http As New clsHTTP(New jLog("proxy.log"))
            Dim category As String = "", message As String = ""
            ' The URL names the real download host, but only the local site, acting as proxy,
            ' receives it and answers by path.
            http.DownloadFileBinary("lesson.tmp", "http://download.dafyomi.org/content/dafyomi/MP3/Berachot/berachot_002a.MP3", category, message)
            Assert.Equal("OK", category)
            Assert.Equal(lesson, File.ReadAllBytes("lesson.tmp"))

            ' A proxy on a port with nothing listening makes the same download report NO
            ' CONNECTION.
            WriteProxyFile("Proxy = http://127.0.0.1:" & FreePort() & "/")
            ' A new clsHTTP is made because the proxy file is read when clsHTTP is created.
            http = New clsHTTP(New jLog("proxy2.log"))
            http.DownloadFileBinary("lesson2.tmp", "http://download.dafyomi.org/content/dafyomi/MP3/Berachot/berachot_002a.MP3", category, message)
            Assert.Equal("NO CONNECTION", category)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnreadableProxyFileIsLoggedAndABadProxyShowsItsError()
        ' Proxy given twice in different case makes the file unreadable, which is logged rather
        ' than shown in a box.
        Assert.Contains("***Failed to read Proxy file: MasechtaDownloaderProxy.txt", Proxied("Proxy = http://127.0.0.1:1/", "proxy = http://127.0.0.1:2/"))
        Dim log As String = Nothing
        ' A value that is not a URL opens exactly one box, and its text up to the first carriage
        ' return must also be in the log.
        Dim boxes As List(Of String) = Dialogs(Sub() log = Proxied("Proxy = not a url"))
        Assert.Single(boxes)
        Assert.Contains(boxes(0).Split("|"c)(1).Split(CChar(vbCr))(0), log)
        Assert.DoesNotContain("Failed to read Proxy file", log)
    End Sub
End Class
