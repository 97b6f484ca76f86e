' Checks frmMain's start, controls and menus and the frmAbout box, each test in a fresh run folder
' with the saved folder reset in the registry. Some tests run the built program under mono and
' click it with xdotool; others put shell scripts named zenity or xdg-open first on PATH, so the
' folder dialog and viewer the form starts are answered by the test. Dialogs from TestSupport
' records and closes modal boxes.
Imports System.Diagnostics

Public Class FormTests
    ''' <summary>
    ''' A given list replaces the copied DafYomiList.txt before the form is created.
    ''' </summary>
    Private Shared Function ShowMain(Optional ByVal list() As String = Nothing) As frmMain
        ResetSaveDir()
        NewRunFolder()
        If list IsNot Nothing Then File.WriteAllLines("DafYomiList.txt", list)
        Dim form As New frmMain
        form.Show()
        Return form
    End Function

    <Fact>
    Public Sub StartFillsTheWindowFromTheListAndTheRegistry()
        ' Each line of the list gives one tractate; the first is chosen, From is 2 and To is the
        ' line's second comma field.
        Dim form As frmMain = ShowMain()
        Dim tractates() As String = File.ReadAllLines("DafYomiList.txt")
        Assert.Equal("Masechta Dowloader", form.Text)
        Assert.Equal(tractates.Length, form.cmbMas.Items.Count)
        Assert.Equal("Berachot", form.cmbMas.Text)
        Assert.Equal("2", form.txtFrom.Text)
        Assert.Equal(Split(tractates(0), ",")(1).Trim(), form.txtto.Text)
        Assert.True(form.cmdRun.Enabled)
        Assert.Equal({"MP3", "WMA", "RM"}, form.cmbMusic.Items.Cast(Of String)())
        Assert.Equal("MP3", form.cmbMusic.Text)
        ' With TEMP in the registry from ResetSaveDir, the form shows the Documents folder.
        Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), form.txtDir.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub StartWithoutReadmeShowsTheInstallationErrorAndCloses()
        ' Without readme.html the form reports a bad install on start.
        NewRunFolder(withReadme:=False)
        Dim form As New frmMain
        Dim boxes As List(Of String) = Dialogs(
            Sub()
                Try
                    ' Show raises Load, where the error box opens and the form closes itself.
                    form.Show()
                Catch ex As NullReferenceException ' Mono's own, for a form with a menu closed during Load
                End Try
            End Sub)
        Assert.StartsWith("Installation Error|Program not installed properly", boxes.Single())
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Public Sub ChoosingATractateSetsItsDafRange()
        Dim form As frmMain = ShowMain()
        ' Run is disabled first so choosing a tractate can be seen enabling it.
        form.cmdRun.Enabled = False
        ' From is set to 9 so the reset to 2 on a new choice is visible.
        form.txtFrom.Text = "9"
        form.cmbMas.SelectedIndex = 2
        Assert.Equal("2", form.txtFrom.Text)
        Assert.Equal(Split(File.ReadAllLines("DafYomiList.txt")(2), ",")(1).Trim(), form.txtto.Text)
        Assert.True(form.cmdRun.Enabled)
        form.Close()

        ' A blank or short line leaves no gap between the tractates and their last dafim.
        form = ShowMain({"", "berachot, 64, a", "shabbat", "eruvin, 105, a"})
        Assert.Equal({"Berachot", "Eruvin"}, form.cmbMas.Items.Cast(Of String)())
        form.cmbMas.SelectedIndex = 1
        Assert.Equal("105", form.txtto.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub TheRetryBoxSetsAndEnablesTheCount()
        Dim form As frmMain = ShowMain()
        ' The count follows the box both ways: 1 and enabled when checked, 0 and disabled when
        ' not.
        form.cbRetry.Checked = True
        Assert.Equal(1D, form.nudRetries.Value)
        Assert.True(form.nudRetries.Enabled)
        form.cbRetry.Checked = False
        Assert.Equal(0D, form.nudRetries.Value)
        Assert.False(form.nudRetries.Enabled)
        form.Close()
    End Sub

    <Fact>
    Public Sub AboutShowsItsTextsClosesAndOpensAgain()
        Dim form As frmMain = ShowMain()
        Dim texts As New List(Of String)
        Dim boxes As List(Of String) = Dialogs(
            Sub()
                ' About is opened twice to show it opens again after closing.
                form.mnuAbout.PerformClick()
                form.mnuAbout.PerformClick()
            End Sub,
            Sub(box)
                ' answer gets each box once it is up: the first closes with OK, the second with
                ' the form's CancelButton, covering both ways out.
                Dim about As frmAbout = CType(box, frmAbout)
                texts.Add(String.Join("|", about.lblTitle.Text, about.lblVersion.Text, about.lblDescription.Text, about.lblDisclaimer.Text, about.lblWhatsNew.Text))
                If texts.Count = 1 Then about.cmdOK.PerformClick() Else about.CancelButton.PerformClick()
            End Sub)
        ' frmAbout has no msgbox_text field, so nothing follows the bar in the record.
        Assert.Equal({"About Masechta Downloder|", "About Masechta Downloder|"}, boxes)
        Assert.Equal(2, texts.Count)
        Dim parts() As String = texts(0).Split("|"c)
        Assert.Equal("Masechta Downloader", parts(0))
        Assert.StartsWith("Version 2.0", parts(1))
        ' Every label has text, not just the title and version.
        Assert.All(parts, Sub(t) Assert.NotEmpty(t))
        form.Close()
    End Sub

    Private Shared Function Xdotool(ByVal args As String) As String
        ' timeout 30 keeps a stuck xdotool call from hanging the test.
        Dim p As Process = Process.Start(New ProcessStartInfo("timeout", "30 xdotool " & args) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Xdotool = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
    End Function

    <Fact>
    Public Sub ExitFromTheFileMenuEndsTheProgramAndTheLog()
        ResetSaveDir()
        Dim run As String = NewRunFolder()
        ' The built program runs as its own process in the run folder so File, Exit can really end
        ' it.
        Using program As Process = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(BinFolder, "MasechtaDownloader.exe") & """") With {.WorkingDirectory = run, .UseShellExecute = False})
            ' search --sync waits for the visible window and prints its id; the first line is
            ' taken.
            Dim window As String = Xdotool("search --sync --onlyvisible --name ""Masechta Dowloader""").Split(CChar(vbLf))(0)
            Threading.Thread.Sleep(2000)
            ' Coordinates are relative to the window: first the File menu, then its Exit item,
            ' with pauses for the window and menu to appear.
            Xdotool("mousemove --window " & window & " 14 9 click 1") ' File
            Threading.Thread.Sleep(1000)
            Xdotool("mousemove --window " & window & " 24 30 click 1") ' Exit
            Assert.True(program.WaitForExit(20000))
        End Using
        ' Blank lines are skipped so the last entry is the exit note.
        Dim entries = File.ReadAllLines(Path.Combine(run, "MasechtaDownloader.log")).Where(Function(l) l.Trim() <> "")
        Assert.Equal(":USER EXIT", entries.Last().Trim())
    End Sub

    ''' <summary>Puts a stand-in script for a desktop command first on PATH.</summary>
    Private Shared Sub StandInCommand(ByVal name As String, ByVal script As String)
        ' All scripts share one temp folder, added to the front of PATH only once, so later calls
        ' replace the script but leave PATH alone.
        Dim bin As String = Path.Combine(Path.GetTempPath(), "md-commands")
        Directory.CreateDirectory(bin)
        File.WriteAllText(Path.Combine(bin, name), "#!/bin/sh" & vbLf & script & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, name)).WaitForExit()
        If Not Environment.GetEnvironmentVariable("PATH").StartsWith(bin) Then
            Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
        End If
    End Sub

    <Fact>
    Public Sub BrowseFillsTheMainFolderAndCancelLeavesIt()
        Dim form As frmMain = ShowMain()
        Dim chosen As String = NewFolder()
        ' The zenity script prints the chosen folder, which Browse puts in txtDir.
        StandInCommand("zenity", "echo '" & chosen & "'")
        form.cmdRun.Enabled = False
        form.cmdBrowse.PerformClick()
        Assert.Equal(chosen, form.txtDir.Text)
        Assert.True(form.cmdRun.Enabled)
        ' Exit status 1 is taken as cancel, so txtDir keeps the earlier folder.
        StandInCommand("zenity", "exit 1")
        form.cmdBrowse.PerformClick()
        Assert.Equal(chosen, form.txtDir.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub HelpOpensTheReadmeOfTheCurrentFolderWithoutWaitingForTheViewer()
        Dim form As frmMain = ShowMain()
        Dim folder As String = NewFolder()
        Dim opened As String = Path.Combine(folder, "opened")
        ' The viewer runs until the test lets it go (at most 30 s), then notes that it ended.
        StandInCommand("xdg-open", "cd '" & folder & "'; echo ""$1"" >> opened; for i in $(seq 300); do [ -e release ] && break; sleep 0.1; done; echo ""$1"" >> ended")
        ' The Help button and the Help menu each open readme.html and return while the viewer
        ' still runs.
        form.cmdHelp.PerformClick()
        form.mnuHelpHelp.PerformClick()
        ' Waits up to 30 s for both opens to be noted.
        For i As Integer = 1 To 300
            If File.Exists(opened) AndAlso File.ReadAllLines(opened).Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' No ended file yet means the form did not wait for the viewer to finish.
        Assert.False(File.Exists(Path.Combine(folder, "ended")))
        File.WriteAllText(Path.Combine(folder, "release"), "")
        Dim readme As String = "file:///" & Path.Combine(Environment.CurrentDirectory, "readme.html")
        Assert.Equal({readme, readme}, File.ReadAllLines(opened))
        form.Close()
    End Sub
End Class
