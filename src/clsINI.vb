Imports System.IO

Partial Public Class clsINI
    Private valset As Hashtable = New Hashtable

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Returns "OK" or an error text instead of throwing.
    ''' </summary>
    Public Function LoadINI(ByVal FileName As String) As String
        Dim ini As IO.StreamReader
        Dim sLine As String
        Dim n As Integer
        Dim s1, s2 As String
        Dim res As String

        Try
            If Not File.Exists(FileName) Then
                res = FileName & " not found"
            Else
                ini = New IO.StreamReader(FileName)
                Do
                    sLine = ini.ReadLine
                    Application.DoEvents()
                    'check for comment or first char
                    If InStr("#*'", Left(sLine, 1)) < 1 Then
                        n = InStr(sLine, "'")
                        ' Drops a trailing ' comment, e.g. "Name = abc ' note" becomes "Name =
                        ' abc".
                        If n > 0 Then sLine = (RTrim(Left(sLine, n - 1)))
                        n = InStr(sLine, "=")
                        ' Needs at least one character before "=", so "=x" and lines without "="
                        ' are ignored.
                        If n > 1 Then
                            s1 = Trim(Left(sLine, n - 1))
                            s2 = Trim(Mid(sLine, n + 1))
                            ' Hashtable.Add throws on a repeated key, and the Catch then reports
                            ' the whole file as unreadable.
                            valset.Add(UCase(s1), s2)
                        End If
                    End If
                Loop Until sLine Is Nothing
                ini.Close()
                res = "OK"
                ini = Nothing
            End If
        Catch ex As Exception
            If Not ini Is Nothing Then ini.Close()
            ini = Nothing
            res = "error reading file " & FileName
        End Try
        LoadINI = res

    End Function
    Public Function isYes(ByVal prop_name As String) As Boolean
        Dim v As String

        v = UCase(getval(prop_name))
        ' True for any value starting with Y or y, such as "yes"; an empty value gives False.
        isYes = (Left(v, 1) = "Y")

    End Function
End Class
