''' <summary>
''' Lets the user pick an installed script from a list that other code fills through ScriptListBox.
''' A selection change records the item's text, and approving stores it as the current map name,
''' sends it to the server as the table's Script option and hides the form; cancelling only hides
''' it.
''' </summary>
Public Class frmGameScripts
    Private sScriptSelected As String
    Private Sub sScript_Approve(ByVal sender As Object, ByVal e As EventArgs) Handles ApproveButton.Click
        ' With no item selected, nothing is sent and the form stays open.
        If lstInstalledScripts.SelectedItem Is Nothing Then Exit Sub
        MapSetup.CurrentMapName = sScriptSelected
        AppState.GetConnection().SendTableFlags(ServerConnection.TableOption.Script, True, True, MapSetup.CurrentMapName)
        Visible = False
    End Sub

    Private Sub sScripts_SelectedItem(ByVal sender As Object, ByVal e As EventArgs) Handles lstInstalledScripts.SelectedIndexChanged
        ' The list holds the installed scripts' names, as the script loader lists them.
        If lstInstalledScripts.SelectedItem IsNot Nothing Then
            sScriptSelected = lstInstalledScripts.SelectedItem.ToString
        End If
    End Sub

    Private Sub sScript_Cancel(ByVal sender As Object, ByVal e As EventArgs) Handles CancelButton.Click
        Visible = False
    End Sub
    Public Function ScriptListBox() As ListBox
        Return lstInstalledScripts
    End Function
End Class
