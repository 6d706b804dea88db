Imports Microsoft.Win32

Public Class CRegistry

    'Hive "LM" is HKEY_LOCAL_MACHINE
    Private Function HiveKey(ByVal hive As String) As RegistryKey
        If hive = "LM" Then Return Registry.LocalMachine
        Throw New ArgumentException("Unknown registry hive: " & hive)
    End Function

    'Returns Nothing where the key or the value is missing
    Public Function GetValue(ByVal hive As String, ByVal key As String, ByVal name As String) As Object
        Using regKey As RegistryKey = HiveKey(hive).OpenSubKey(key)
            If regKey Is Nothing Then Return Nothing
            Return regKey.GetValue(name)
        End Using
    End Function

    'Only an Administrator may write HKEY_LOCAL_MACHINE; for anyone else the value stays as it was
    Public Sub SetValue(ByVal hive As String, ByVal key As String, ByVal name As String, ByVal value As Object)
        If hive = "LM" And Not My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Exit Sub
        Using regKey As RegistryKey = HiveKey(hive).CreateSubKey(key)
            regKey.SetValue(name, value)
        End Using
    End Sub

End Class
