''' <summary>
''' The game constants ("cards") of a game table: 255 values, each with its default. The host edits them
''' (SelectedIndex is the one in hand) and ServerConnection sends the changes to every seat. When the game
''' starts, Apply stores the changed ones in the program's settings for the game; Restore puts the defaults
''' back once the game has ended.
''' </summary>
Public Class GameConstants

    Public Values(254) As Long
    Public Defaults(254) As Long
    Public SelectedIndex As Integer

    Public Sub SetValue(ByVal index As Integer, ByVal value As Long)
        Values(index) = value
    End Sub

    ''' <summary>
    ''' A table that turns the constants on starts from their defaults.
    ''' </summary>
    Public Sub Enable()
        Array.Copy(Defaults, Values, Values.Length)
    End Sub

    Public Sub Apply()
        Store(Values)
    End Sub

    Public Sub Restore()
        Store(Defaults)
    End Sub

    ''' <summary>
    ''' Writes, for each constant changed from its default, the given value as the setting "Constant" and its index.
    ''' </summary>
    Private Sub Store(ByVal source() As Long)
        For i As Integer = 0 To 254
            If Values(i) <> Defaults(i) Then AppState.Config.SetValue("Constant" & CStr(i), CStr(source(i)))
        Next
        AppState.Config.SaveFile(String.Empty)
    End Sub

End Class
