' Downloads a chosen range of pages as audio files, two per page with suffixes "a" and "b", into a
' subfolder of a folder the user picks. cmdRun_Click checks the input with validate_form and saves
' the folder to the registry when it has changed. It then calls GetFiles, which walks the range,
' builds each URL and target path through get_fnames, and downloads into a .tmp file that is
' renamed only on success. Passes with failures are repeated after a wait, up to the retry count.
' The shared bCheckDir flag makes get_fnames check the subfolder once per run, and GetFiles clears
' it at the end.
Imports System.IO
Imports Microsoft.VisualBasic.FileSystem
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmMain
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' An instance becomes the shared default when DefInstance is creating it, or when it is the
	''' first instance of the entry point's declaring type; any exception from that lookup is
	''' ignored and leaves no default set.
	''' </summary>
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmMain
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Creates a new form when none exists or the last one was disposed; m_InitializingDefInstance
	''' tells the constructor to register that instance.
	''' </summary>
	Public Shared Property DefInstance() As frmMain
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMain
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmMain)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region

	Private bCheckDir As Boolean
	Private fso As New Scripting.FileSystemObject
	Public cReg As New clsRegistrySimple
	''' <summary>
	''' Upper page bound used by validate_form, set from the selected entry; while it is 0, any
	''' range passing the other checks has nto &gt; 0 and is rejected.
	''' </summary>
	Private max_page As Short = 0
    Private hlog As New jLog("MasechtaDownloader.log")

	Private Sub cmbMas_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMas.SelectedIndexChanged
		Dim selected As Short = cmbMas.SelectedIndex
        txtURL.Text = cmbMas.Text
        ' Each new selection resets the range to start at 2 and end at that entry's last page.
        txtFrom.Text = "2"
        txtto.Text = page_to(selected)
		max_page = page_to(selected)
		cmdRun.Enabled = True
	End Sub

	Private Sub cmdBrowse_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBrowse.Click

        Dim sFolder As String = BrowseFolders(Me, "Please pick a main folder under which the Masechta folder and files will be stored:")
		If sFolder <> "" Then
			txtDir.Text = sFolder
			cmdRun.Enabled = True
		End If
	End Sub

    Private Sub cmdRun_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRun.Click
        Dim prefix As String
        Dim nfrom, nto As Short

        If Not validate_form() Then Exit Sub

        prefix = Trim(txtURL.Text.ToLower())
        nfrom = txtFrom.Text
        nto = txtto.Text

        Dim Sdir As String = Trim(txtDir.Text)
        'save this in the registry
        If UCase(gSaveDir) <> UCase(Sdir) Then
            cReg.SetRegkeyStrValue(cgRegPath, cgRegSubKey, Sdir)
        End If

        ' GetFiles runs on the UI thread and calls DoEvents, so the button is disabled to stop a
        ' second run starting while one is in progress.
        cmdRun.Enabled = False
        hlog.set_listbox(lbLog)

        GetFiles(prefix, nfrom, nto)
        cmdRun.Enabled = True

    End Sub

    Private Function check_install() As Boolean
        Dim blnreturn As Boolean = True
        Dim sDafYomiFile As String = CurDir() & "\" & cgMasechtotListFile
        Dim sReadMe As String = CurDir() & "\" & cgHelpFile

        ' Both the list file and the help file must be in the current directory before the
        ' registry is read.
        If fso.FileExists(sDafYomiFile) And fso.FileExists(sReadMe) Then
            ' The lookup's Boolean decides success, and gSaveDir is read right after it; a stored
            ' value of "TEMP" is replaced by the user's Documents folder.
            blnreturn = cReg.GetRegkeyValue(cgRegPath, cgRegSubKey, gSaveDir)
            If gSaveDir = "TEMP" Then gSaveDir = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        Else
            blnreturn = False
        End If

        If Not blnreturn Then
            MsgBox("Program not installed properly, some components are missing" & vbCrLf & "Please download the full install and re-install", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Installation Error")
        End If

        Return blnreturn
    End Function

    Private Sub get_fnames(ByRef num As Short, ByRef masechet As String, ByRef music As String, ByRef prefix As String, ByRef suffix As String, ByRef save_dir As String, ByRef strURL As String, ByRef save_as As String)
        Dim masechet_dir As String
        Dim fnum As String
        Dim fname As String
        Dim mt As String
        Dim dest As String

        ' Pads the page number to three digits: 7 gives "0007", then "007"; 123 gives "000123",
        ' then "123".
        fnum = Strings.Right("000" & Trim(num), 3)

        ' "RM" becomes "RA" only in the URL folder; the file name keeps "RM" as its extension.
        mt = IIf(music = "RM", "RA", music)

        ' Example: prefix "abc", page 7, suffix "a", MP3 gives "abc_007a.MP3" and the URL
        ' cgDafYomiURL/MP3/<masechet>/abc_007a.MP3.
        fname = prefix & "_" & fnum & suffix & "." & music

        strURL = cgDafYomiURL & "/" & mt & "/" & masechet & "/" & fname

        'save as
        dest = save_dir
        ' Adds a trailing backslash so the subfolder name is not glued onto the last folder name.
        If Strings.Right(dest, 1) <> "\" Then dest = dest & "\"
        masechet_dir = dest & masechet

        'make sure this directory is there - and create it if it is not there
        If Not bCheckDir Then
            If Not fso.FolderExists(masechet_dir) Then
                fso.CreateFolder(masechet_dir)
            End If
            bCheckDir = True
        End If
        save_as = masechet_dir & "\" & fname

        'output
        stbar.Panels(1).Text = "Reading: " & fname
    End Sub

 
    Private Sub GetFiles(ByRef prefix As String, ByRef nfrom As Short, ByRef nto As Short)
        Const file_type As String = "B"
        Dim wtime As Integer
        Dim cHTTP As clsHTTP = New clsHTTP(hlog)
        Dim error_count As Integer = 0
        Dim f_page As Short
        Dim success As Boolean
        Dim music As String = cmbMusic.Text
        Dim trynum, ntries As Short

        ' Fixed pause between passes; it is never changed.
        wtime = 36  'first wait period 36 sec

        ' One pass plus one per retry; for example, 2 retries give 3 passes.
        ntries = CShort(nudRetries.Value + 1)
        If ntries < 1 Then ntries = 1

        hlog.Log("Start download of " & prefix & ", from daf: " & txtFrom.Text & " to " & txtto.Text)
        hlog.WriteBlankLines(2)

        Try
            'first delete any tmp files from location
            Dim bdir As New System.IO.DirectoryInfo(txtDir.Text)
            If bdir.Exists Then
                For Each f As IO.FileInfo In bdir.GetFiles("*.tmp")
                    f.Delete()
                Next
            End If

            success = False
            trynum = 1
            ' Each pass walks the whole range, but files already saved are skipped, so a retry
            ' only fetches what failed before.
            While (trynum <= ntries And Not success)
                ' Counts failures for this pass only; a pass with zero failures ends the loop.
                error_count = 0
                For f_page = nfrom To nto
                    Dim fp As Short
                    For fp = 1 To 2
                        Dim pos, FileName, tmpFile, strURL As String
                        pos = IIf(fp = 1, "a", "b")

                        ' strURL and FileName are filled ByRef by get_fnames.
                        get_fnames(f_page, txtURL.Text, music, prefix, pos, txtDir.Text, strURL, FileName)

                        tmpFile = FileName & ".tmp"

                        'skip over any archived pages
                        If File.Exists(FileName) Then
                            hlog.Log("The file: " & FileName & " is already in the PC's directory, download skipped")
                        Else
                            ' Downloads to a .tmp name so a partial file never carries the final
                            ' name that the File.Exists skip relies on.
                            Dim resultstr As String = download_file(cHTTP, file_type, tmpFile, strURL, stbar.Panels, hlog)

                            System.Windows.Forms.Application.DoEvents()

                            ' A result starting with "*" counts as a failure: the temporary file
                            ' is removed and counted.
                            If Strings.Left(resultstr, 1) = "*" Then
                                File.Delete(tmpFile)
                                error_count = error_count + 1
                            Else
                                File.Move(tmpFile, FileName)
                            End If
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    Next


                Next 'get next file

                If error_count = 0 Then
                    hlog.Log("Successfully downloaded all files")
                    success = True
                Else
                    ' Waits and logs the next attempt time only when another pass remains.
                    If trynum < ntries Then
                        hlog.WriteBlankLines(2)
                        hlog.Log("*** Download encountered errors on " & error_count & " files")
                        hlog.Log("Will try again at about " & Format(Now.AddSeconds(wtime), "hh:mm:ss tt"))
                        jWait(wtime)
                        hlog.Log("Re-Attempting the download")
                        hlog.Log("-----------------------")
                    Else
                        hlog.Log("Download encountered errors on " & error_count & " files")
                        hlog.Log("No more retries scheduled")
                    End If
                    trynum += 1

                End If
            End While

        Catch ex As Exception
            ' Any exception ends all remaining passes.
            hlog.Log("*** Encountered error: " & ex.Message)
        Finally
            cHTTP = Nothing
            ' Cleared so the next run checks the subfolder again.
            bCheckDir = False
            hlog.WriteBlankLines(1)
            hlog.Log("Download Complete")
        End Try
    End Sub


    Private Function validate_form() As Boolean
		Dim blnReturn As Boolean = True

        If IsNumeric(txtFrom.Text) And IsNumeric(txtto.Text) Then
            ' Requires nfrom ≥ 2, nto ≥ nfrom and nto ≤ max_page; with max_page 64, the range 2–64
            ' passes and 2–65 is rejected.
            If CDbl(txtFrom.Text) < 2 Or CDbl(txtto.Text) < CDbl(txtFrom.Text) Or CDbl(txtto.Text) > max_page Then
                MsgBox("Invalid daf numbers range " & vbCrLf & "Please correct", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Input Error")
                blnReturn = False
			End If
        Else
            ' Either field being non-numeric gives this message instead of the range message.
            MsgBox("Invalid daf numbers " & vbCrLf & "Please correct", MsgBoxStyle.Critical + MsgBoxStyle.OKOnly, "Input Error")
            blnReturn = False
        End If
		Return blnReturn

	End Function

	Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		bCheckDir = False
		txtURL.Visible = False
		txtFrom.Text = "1"
		cmbMusic.Items.Add("MP3")
		cmbMusic.Items.Add("WMA")
		cmbMusic.Items.Add("RM")
		cmbMusic.Text = "MP3"

		load_list(cmbMas)

        ' check_install also fills gSaveDir, which the next line shows in the folder box.
        If Not check_install() Then Me.Close()
        txtDir.Text = gSaveDir

	End Sub

	Private Sub frmMain_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		fso = Nothing
		cReg = Nothing
		' Closes the log before releasing it so its last entries are written.
		hlog.close()
		hlog = Nothing
	End Sub

	''' <summary>
	''' Opening the menu acts the same as clicking it.
	''' </summary>
	Public Sub mnuAbout_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Popup
		mnuAbout_Click(eventSender, eventArgs)
	End Sub

	Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
		frmAbout.DefInstance.ShowDialog()
	End Sub

	Public Sub mnuExit_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Popup
		mnuExit_Click(eventSender, eventArgs)
	End Sub

	Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
		cmdExit_Click(cmdExit, New System.EventArgs())
	End Sub

	''' <summary>
	''' The log is closed before End, which ends the process at once and raises no further form
	''' events.
	''' </summary>
	Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        hlog.WriteBlankLines(2)
        hlog.Log("USER EXIT")

        fso = Nothing
        cReg = Nothing
        hlog.close()
        hlog = Nothing
        End
    End Sub

    Public Sub mnuHelpHelp_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpHelp.Popup
        mnuHelpHelp_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuHelpHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpHelp.Click
        cmdHelp_Click(cmdHelp, New System.EventArgs())
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        ' Opens the same help file that check_install requires in the current directory.
        OpenBrowser(CurDir() & "\" & cgHelpFile)
    End Sub

    Private Sub cbRetry_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbRetry.CheckedChanged
        ' Checking gives one retry (two passes); unchecking sets retries to 0, so GetFiles makes a
        ' single pass.
        If cbRetry.Checked = True Then
            nudRetries.Enabled = True
            nudRetries.Value = 1
        Else
            nudRetries.Value = 0
            nudRetries.Enabled = False
        End If
    End Sub
End Class
