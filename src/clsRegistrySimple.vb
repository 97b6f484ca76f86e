Imports Microsoft.Win32
Public Class clsRegistrySimple

    ''' <summary>
    ''' Shared by both methods and overwritten on each call.
    ''' </summary>
    Dim reg_obj As Object
    Dim key As RegistryKey

    Public Sub New()

    End Sub

    Public Function GetRegkeyValue(ByVal RegPath As String, ByVal RegSubKey As String, ByRef strValue As String) As Boolean
        Try
            ' A missing path makes OpenSubKey return Nothing, so GetValue throws and the Catch
            ' gives False with an empty string.
            key = Registry.LocalMachine.OpenSubKey(RegPath)
            reg_obj = key.GetValue(RegSubKey)
            key.Close()

            ' An absent value name returns False and leaves strValue unchanged.
            If Not reg_obj Is Nothing Then
                strValue = CType(reg_obj, String)
                GetRegkeyValue = True

            End If

        Catch ex As Exception
            strValue = ""
            GetRegkeyValue = False

        End Try
    End Function


    Public Function SetRegkeyStrValue(ByVal RegPath As String, _
                                ByVal RegSubKey As String, _
                                ByRef strValue As String) As Boolean

        Try
            ' The key must already exist and be writable; otherwise the call throws and False is
            ' returned.
            key = Registry.LocalMachine.OpenSubKey(RegPath, True)

            key.SetValue(RegSubKey, strValue)
            key.Close()
            SetRegkeyStrValue = True

        Catch ex As Exception

            SetRegkeyStrValue = False

        End Try
    End Function


End Class
