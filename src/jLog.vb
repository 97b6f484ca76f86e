Partial Class jLog


	''' <summary>
	''' Writer opened by InitPrivateLog; every other method assumes it is set.
	''' </summary>
	Private hlog As System.IO.StreamWriter
	Private tempdir As String
	Const MAX_PATH As Long = 260
	''' <summary>
	''' Optional list that mirrors the log on screen; Nothing means the log goes to the file only.
	''' </summary>
	Dim listbox As System.Windows.Forms.ListBox

	Public Sub New(ByVal fname As String)
		InitPrivateLog(fname)
		listbox = Nothing
	End Sub
	''' <summary>
	''' Sets the list before InitPrivateLog, so the list is cleared and shows the header's blank
	''' line; the one-argument constructor attaches no list.
	''' </summary>
	Public Sub New(ByVal fname As String, ByRef lb As System.Windows.Forms.ListBox)
		listbox = lb
		Call InitPrivateLog(fname)
	End Sub

	Public Sub set_listbox(ByRef lb As System.Windows.Forms.ListBox)
		listbox = lb
	End Sub

	'Sets up the private log file
	Public Sub InitPrivateLog(ByVal private_log_name As String)

		Dim path As String
		' A bare file name is placed in the current directory.
		If System.IO.Path.GetDirectoryName(private_log_name).CompareTo(String.Empty) = 0 Then
			path = System.IO.Path.Combine(System.IO.Directory.GetCurrentDirectory, private_log_name)
		Else
			path = private_log_name
		End If

		If Not hlog Is Nothing Then hlog.Close()
		hlog = Nothing
		If Not listbox Is Nothing Then listbox.Items.Clear()

		If System.IO.File.Exists(path) Then
			Dim objFI As New System.IO.FileInfo(path)
			' Logs over 1,500,000 bytes are deleted, so the append below starts a new file.
			If objFI.Length > 1500000 Then
				System.IO.File.Delete(path) ' delete a very long log
			End If
		End If

		hlog = System.IO.File.AppendText(path)
		Call WriteBlankLines(3)
		hlog.WriteLine("Started log " & Now)
		Call hlog.WriteLine("-".PadRight(40, "-"))
		Call WriteBlankLines(2)

		System.Windows.Forms.Application.DoEvents()

	End Sub


	'Writes a time stamped entry to the log file
	Public Sub LogVerbose(ByVal logMessage As String)
		' Writes a time-stamped block to the file only, never to the list.
		hlog.Write(vbCrLf & "Log Entry : ")
		hlog.WriteLine("{0} {1}", System.DateTime.Now.ToLongTimeString, System.DateTime.Now.ToLongDateString())
		hlog.WriteLine("  :")
		hlog.WriteLine("  :{0}", logMessage)
		hlog.WriteLine("-------------------------------")
		' Update the underlying file.
		hlog.Flush()
		System.Windows.Forms.Application.DoEvents()
	End Sub

	''' <summary>
	''' Plain messages go to the file with a "  :" prefix and to the list, where selecting and then
	''' deselecting the new item scrolls it into view. A leading "#" marks a format command: the
	''' digit after it gives the number of blank lines, and any text from the third character is
	''' written without a prefix, so "#2Done" writes two blank lines and then "Done".
	''' </summary>
	Public Sub Log(ByVal logMessage As String)
		Dim j As Integer
		If Left(logMessage, 1) <> "#" Then
			hlog.WriteLine("  :{0}", logMessage)
			If Not listbox Is Nothing Then
				j = listbox.Items.Add(logMessage) ' For Gui log
				listbox.SetSelected(j, True)
				listbox.Update()
				listbox.SetSelected(j, False)
			End If
		Else ' Contains write commands that dont go to the log
			Dim l As Short
			l = Val(Mid(logMessage, 2, 1))
			If l > 0 Then Call WriteBlankLines(l)
			If logMessage.Length > 2 Then
				hlog.WriteLine(logMessage.Substring(2))
				If Not listbox Is Nothing Then
					j = listbox.Items.Add(logMessage.Substring(2)) ' For Gui log
				End If
			End If
		End If
		hlog.Flush()
		System.Windows.Forms.Application.DoEvents()
		System.Windows.Forms.Application.DoEvents()

	End Sub
	Public Sub Log(ByVal logMessage As String, ByVal pDebugLevel As Integer, ByVal pDisplayLevel As Integer)
		' Logs only when the display level is at least the debug level: levels 2 and 3 log, while
		' 3 and 2 do not.
		If pDisplayLevel >= pDebugLevel Then
			Log(logMessage)
		End If
	End Sub

	Public Sub Init(ByVal private_log_name As String)
		InitPrivateLog(private_log_name)
	End Sub

	''' <summary>
	''' The file gets n blank lines, but the list gets only one.
	''' </summary>
	Public Sub WriteBlankLines(ByVal n As Integer)
		Dim i As Integer
		For i = 1 To n
			hlog.WriteLine(" ")
		Next
		If Not listbox Is Nothing Then
			listbox.Items.Add(" ")
		End If
		System.Windows.Forms.Application.DoEvents()
	End Sub


	'Write ERR message to GUI and to hlog
	Public Sub Err(ByVal line As String)
		Call WriteBlankLines(2)
		Call plog("*** ERR : " & line)
	End Sub
	Public Sub close()
		' Guards against closing a writer that was never opened.
		If Not (IsNothing(hlog)) Then
			hlog.Close()
		End If
	End Sub

End Class
