''' <summary>
''' Lets the user pick a folder through a browse dialog, turns it into a directory path ending in
''' "\" plus a three-character drive prefix, and writes both with several fixed values through
''' AppState.RegistryStore. After the writes, GameLocator decides AppState.installDir and
''' AppState.installIsBasic. A message then asks for a restart, and the form hides itself.
''' </summary>
Public Class frmFixReg
    Private _path As String
    Private _drive As String

    ''' <summary>
    ''' A cancelled dialog or an empty SelectedPath means no folder was chosen, and nothing is written.
    ''' </summary>
    Private Sub brows_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MmButton1.Click
        Brows1.Description = "Locate PopMM Directory."
        Brows1.RootFolder = Environment.SpecialFolder.MyComputer
        If Brows1.ShowDialog() = DialogResult.OK AndAlso Brows1.SelectedPath <> String.Empty Then
            _path = Brows1.SelectedPath
            ' A drive root such as "C:\" already ends with a backslash and is kept as is.
            If Mid(_path, Len(_path)) <> "\" Then  'ensure that installDir ends with "\", e.g. user selects "c:\popmm"
                _path = _path & "\"
            End If
            ' For "C:\PopMM\" this gives "C:\", which assumes a drive-letter path.
            _drive = Strings.Left(_path, 3)

            dosubmit()

        End If



    End Sub
    Private Sub dosubmit()
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w1", String.Empty, String.Empty)
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w2", String.Empty, String.Empty)
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w1", "Drive", _drive)
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w1", "Path", _path)
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w1", "", "")
        ' The three-character drive prefix is stripped, so "C:\PopMM\" becomes "PopMM\", and a
        ' root "C:\" gives an empty string.
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w1", "PathShort", Strings.Right(_path, Len(_path) - 3))
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w1", "ln", "PopMM")
        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w1", "installCounter", 9)

        AppState.RegistryStore.WriteValue(dn.LogLevel.Registry, "w2", "InstallCounter", "295")

        ' If a game path is found, installDir is set to it and the basic flag is cleared.
        ' Otherwise installDir is emptied and the install is marked basic.
        Dim rg As New GameLocator()

        If rg.HasGamePath() Then
            AppState.installDir = rg.GetGamePath()
            AppState.installIsBasic = False
        Else
            AppState.installDir = String.Empty
            AppState.installIsBasic = True
        End If

        MsgBox("Registry Faults Fixed. Now restart PopMM." & vbNewLine & "You will notice that features you originally installed on disk, were not recognised." & vbNewLine & "You will need to reinstall these if you have changed install directory.")

        ' The form is hidden rather than closed, so the same instance can be shown again.
        Visible = False
    End Sub

    Private Sub [exit](ByVal sender As Object, ByVal e As System.EventArgs) Handles MmButton2.Click
        Visible = False
    End Sub

End Class
