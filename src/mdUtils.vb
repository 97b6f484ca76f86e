Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Module mdUtils
	Public Const cgMasechtotListFile As String = "DafYomiList.txt"
	Public Const cgDafYomiURL As String = "http://download.dafyomi.org/content/dafyomi"
	Public Const cgHelpFile As String = "readme.html"
	Public Const cgRegPath As String = "SOFTWARE\Bramelor\Masechta"
	Public Const cgRegSubKey As String = "Directory"
	Public gSaveDir As String
	' Browse Folder structure
	Private Structure BrowseInfo
		Dim hWndOwner As Integer
		Dim pIDLRoot As Integer
		Dim pszDisplayName As Integer
		Dim lpszTitle As Integer
		Dim ulFlags As Integer
		Dim lpfnCallback As Integer
		Dim lParam As Integer
		Dim iImage As Integer
	End Structure

	' Browse Folder and DLL declarations
	Private Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer
	Private Declare Function SHBrowseForFolder Lib "shell32" (ByRef lpbi As BrowseInfo) As Integer
	Private Declare Function lstrcat Lib "kernel32" Alias "lstrcatA" (ByVal lpString1 As String, ByVal lpString2 As String) As Integer
	Private Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer

	''' <summary>
	''' Combined in BrowseFolders as 1 + 2 = 3, so the dialog accepts only file-system folders and
	''' does not browse below the domain level.
	''' </summary>
	Private Const BIF_RETURNONLYFSDIRS As Short = 1
	Private Const BIF_DONTGOBELOWDOMAIN As Short = 2

	Public Declare Function FindExecutable Lib "shell32" Alias "FindExecutableA" (ByVal lpFile As String, ByVal lpDirectory As String, ByVal sResult As String) As Integer

	Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer


	'   Shell Construct
	Public Const MAX_PATH As Integer = 260
	Public Const CREATE_NEW_CONSOLE As Integer = 16
	Public Const NORMAL_PRIORITY_CLASS As Integer = 32
	Public Const INFINITE As Integer = -1&
	Private Const WAIT_INFINITE As Short = -1
	Public Const STARTF_USESHOWWINDOW As Integer = 1
	Public Const SW_SHOWNORMAL As Integer = 1
	Public Const ERROR_FILE_NO_ASSOCIATION As Integer = 31
	Public Const ERROR_FILE_NOT_FOUND As Integer = 2
	Public Const ERROR_PATH_NOT_FOUND As Integer = 3
	Public Const ERROR_FILE_SUCCESS As Integer = 32
	Public Const ERROR_BAD_FORMAT As Integer = 11
	Dim msg As String
	Dim bNO_GUI As Boolean 'No GUI mode

	Dim server As String
	Dim user As String
	Dim pwd As String
	Dim ftp_type As String
	Dim from_dir As String
	Dim to_dir As String
	Public StartingAddress As String
	Dim slines(50) As String
	''' <summary>
	''' page_to, page_to_side and sMasechet are filled by load_list at the same index as the combo
	''' item, so one selected index reads all three for a tractate.
	''' </summary>
	Public page_to(50) As Short
	Public page_to_side(50) As String
	Dim sMasechet(50) As String

	''' <summary>
	''' Only file type "B" downloads; other types return "*" at once. One attempt is made, then up
	''' to three retries after 10-second jWait pauses, so at most four attempts and 30 seconds of
	''' waiting. It returns "OK" on the first success, else "*", and logs each outcome to hlog.
	''' </summary>
	Public Function download_file(ByVal cHTTP As clsHTTP, ByVal file_type As String, ByVal save_as As String, ByVal strURL As String, ByRef stbar_panels As System.Windows.Forms.StatusBar.StatusBarPanelCollection, ByVal hlog As jLog) As String

		Dim i As Short
		Dim max_tries As Short
		max_tries = 3
		download_file = "*"

		If file_type = "B" Then
			Dim ret_message As String
			Dim code As String

			hlog.Log("Downloading to: " & untemp(save_as))
			cHTTP.DownloadFileBinary(save_as, strURL, code, ret_message)
			If code <> "OK" Then
				hlog.Log("Failed to download, will try again in 10 seconds")
				hlog.Log(code)
				hlog.Log(ret_message)
				' WAIT 10 seconds before trying again.
				For i = 1 To max_tries
					jWait(10)
					hlog.Log("Retrying to download to: " & untemp(save_as))
					cHTTP.DownloadFileBinary(save_as, strURL, code, ret_message)
					If code <> "OK" Then
						hlog.Log("Failed to download")
						hlog.Log(code)
						hlog.Log(ret_message)
						download_file = "*" 'failure
					Else
						download_file = "OK" 'Success
						hlog.Log("Download OK")
						Exit For
					End If
					System.Windows.Forms.Application.DoEvents()
				Next
			Else
				hlog.Log("Download OK")
				download_file = "OK" 'Success
			End If
		End If

		System.Windows.Forms.Application.DoEvents()

	End Function
	''' <summary>
	''' Drops the last four characters, so "daf.pdf.tmp" is logged as "daf.pdf"; a name shorter than
	''' four characters throws.
	''' </summary>
	Public Function untemp(ByVal fname As String) As String
		untemp = fname.Substring(0, fname.Length - 4)
	End Function
	''' <summary>
	''' Fills the combo and the parallel arrays from the list file, skipping lines with fewer than
	''' three comma-separated fields. For "abc, 12, B" the item is "Abc", page_to gets 12 and
	''' page_to_side gets "b". Selecting item 0 at the end needs at least one entry.
	''' </summary>
	Public Sub load_list(ByRef cmb As System.Windows.Forms.ComboBox)
		Dim cnt As Short
		Dim retval As String
		Dim record_cnt As Short

		cmb.Items.Clear()
		Call FileToArray(cgMasechtotListFile, slines, retval, record_cnt)
		For cnt = 0 To record_cnt - 1
			Dim arrline() As String
			Dim sval As String
			arrline = Split(slines(cnt), ",")
			If UBound(arrline) > 1 Then
				sval = Trim(arrline(0))
				sval = UCase(sval.Substring(0, 1)) & Mid(sval, 2)
				Dim item As Short = cmb.Items.Add(sval)
				' Item data holds the item's index into the parallel arrays, which skipped lines
				' leave without gaps.
				VB6.SetItemData(cmb, item, item)
				sMasechet(item) = sval
				' The trimmed text is converted to Short implicitly, so this field must be
				' numeric.
				page_to(item) = Trim(arrline(1))
				page_to_side(item) = Trim(arrline(2).ToLower)
			End If
		Next
		cmb.SelectedIndex = 0
	End Sub

	''' <summary>
	''' Shows the shell folder picker owned by frm and returns the chosen folder's file-system path,
	''' or an empty string when the user cancels.
	''' </summary>
	Public Function BrowseFolders(ByRef frm As System.Windows.Forms.Form, ByRef sTitle As String) As String
		Dim bi As BrowseInfo
		Dim lIDList As Integer
		Dim sPath As String

		' A copy of the title that stays until the dialog has closed.
		Dim pTitle As IntPtr = System.Runtime.InteropServices.Marshal.StringToHGlobalAnsi(sTitle)

		With bi
			.hWndOwner = frm.Handle.ToInt32
			' The whole address in a 32-bit process; its low half, without an overflow, in a 64-bit one.
			.lpszTitle = BitConverter.ToInt32(BitConverter.GetBytes(pTitle.ToInt64), 0)

			.ulFlags = BIF_RETURNONLYFSDIRS + BIF_DONTGOBELOWDOMAIN
		End With

		' return the result
		lIDList = SHBrowseForFolder(bi)
		System.Runtime.InteropServices.Marshal.FreeHGlobal(pTitle)

		If lIDList Then
			sPath = Space(MAX_PATH)
			' get the path from the IDList
			SHGetPathFromIDList(lIDList, sPath)

			' SHGetPathFromIDList writes a null-terminated path into the space-filled buffer; only
			' the text before the first Chr(0) is kept.
			sPath = sPath.Substring(0, (InStr(sPath, Chr(0)) - 1))
		Else
			sPath = ""
		End If
		BrowseFolders = sPath
	End Function

	Public Function OpenBrowser(ByVal url As String) As Boolean
		Dim nRet As Integer
		'--- Is url pointing to web, do not convert to file path ---
		If InStr(1, url, "http", CompareMethod.Text) <> 1 Then
			url = "file:///" & to_url(url)
		End If

		nRet = ShellExecute(0, "open", url, "", "", SW_SHOWNORMAL)

		OpenBrowser = nRet > ERROR_FILE_SUCCESS
	End Function
	''' <summary>
	''' Turns every backslash into a forward slash in place with the Mid statement, then encodes
	''' spaces as %20; no other characters are escaped.
	''' </summary>
	Public Function to_url(ByRef url As String) As String
		Dim i As Short
		Dim strURL As String
		strURL = url
		For i = 1 To Len(url)
			If Mid(strURL, i, 1) = "\" Then
				Mid(strURL, i, 1) = "/"
			End If
		Next
		strURL = Replace(strURL, " ", "%20")

		to_url = strURL
	End Function
	''' <summary>
	''' Busy-waits x seconds while pumping messages. Timer counts seconds since midnight, so on a
	''' wrap y moves back a day: y = 86395 and Timer = 3 give y = -5 and 8 seconds elapsed.
	''' </summary>
	Public Sub jWait(ByRef x As Single)
		Dim y As Double
		y = Timer
		Do While Timer - y < x
			If Timer < y Then y = y - 86400
			System.Windows.Forms.Application.DoEvents()
			System.Math.Sqrt(y)
		Loop

	End Sub

End Module
