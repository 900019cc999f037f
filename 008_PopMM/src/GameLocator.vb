''' <summary>
''' Finds the game's folder from the registry: the install path that frmFixReg writes (key w1, value Path).
''' </summary>
Public Class GameLocator
    Private ReadOnly _path As String

    Public Sub New()
        _path = CStr(Microsoft.Win32.Registry.GetValue(RegistryStore.KeyName(dn.LogLevel.Registry, "w1"), "Path", Nothing))
    End Sub

    ''' <summary>True when a path is recorded and its folder exists</summary>
    Public Function HasGamePath() As Boolean
        Return Not String.IsNullOrEmpty(_path) AndAlso IO.Directory.Exists(_path)
    End Function

    ''' <summary>The game's folder as recorded, ending in this system's separator (under Mono no process starts in a
    ''' folder whose name ends in the recorded "\")</summary>
    Public Function GetGamePath() As String
        Return _path.TrimEnd("\"c) & IO.Path.DirectorySeparatorChar
    End Function
End Class
