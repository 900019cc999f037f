''' <summary>
''' The program's values in the registry, one branch per root under HKEY_CURRENT_USER\Software\PopMM
''' (Mono keeps a registry of its own, so this works off Windows too).
''' </summary>
Public Class RegistryStore

    ''' <summary>The full name of a key: HKEY_CURRENT_USER\Software\PopMM\root\key</summary>
    Public Shared Function KeyName(ByVal root As dn.LogLevel, ByVal key As String) As String
        Return "HKEY_CURRENT_USER\Software\PopMM\" & root.ToString() & "\" & key
    End Function

    ''' <summary>Writes a value, creating its key; an empty name writes the key's default value</summary>
    Public Sub WriteValue(ByVal root As dn.LogLevel, ByVal key As String, ByVal name As String, ByVal value As Object)
        Microsoft.Win32.Registry.SetValue(KeyName(root, key), name, value)
    End Sub
End Class
