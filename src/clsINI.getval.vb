Partial Public Class clsINI
	''' <summary>
	''' The value stored under a name, whatever its case; "" when there is none.
	''' </summary>
	Public Function getval(ByVal prop_name As String) As String
		getval = ""
		If valset.ContainsKey(UCase(prop_name)) Then getval = valset(UCase(prop_name))
	End Function
End Class
