Partial Module mdUtils
	''' <summary>
	''' Reads the lines of a file into sArray and their number into count; result is "OK" or an
	''' error text.
	''' </summary>
	Public Sub FileToArray(ByVal FileName As String, ByRef sArray() As String, ByRef result As String, ByRef count As Short)
		count = 0
		Try
			For Each sLine As String In System.IO.File.ReadAllLines(FileName)
				sArray(count) = sLine
				count += 1
			Next
			result = "OK"
		Catch ex As Exception
			result = "error reading file " & FileName
		End Try
	End Sub
End Module
