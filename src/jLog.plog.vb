Partial Public Class jLog
	'Writes a line to the log file and to the list
	Private Sub plog(ByVal line As String)
		Log(line)
	End Sub
End Class
