''' <summary>
''' Keeps a list of MappackEntry objects told apart by BaseName. Add keeps out an entry whose
''' BaseName is already found, and FillList shows the names in a list box in the order they were
''' added. The list field is public, and the download controller loops over it directly.
''' </summary>
Public NotInheritable Class MappackCollection

    Private myFiles() As MappackRecord
    Public _entries As System.Collections.ArrayList

#Region "Structures"
    Public Structure MappackRecord
        Public Key As String
        Public Title As String
        Public Source As String
        Public Target As String

    End Structure
#End Region


    Public Sub New()
        _entries = New System.Collections.ArrayList

    End Sub

    Public Sub Clear()
        _entries.Clear()
    End Sub

    Private Function Find(ByVal Filename As String) As MappackEntry
        Dim entry As MappackEntry
        Dim f As MappackEntry

        Filename = Strings.LCase(Filename)

        ' The first match wins. With no match, f stays Nothing, which Add reads as not present.
        For Each entry In _entries
            If entry.BaseName() = Filename Then
                f = entry
                Exit For

            End If
        Next

        If f Is Nothing Then Return Nothing

        Return f
    End Function

    Public Sub Add(ByRef entry As MappackEntry)
        If Find( _
                           entry.BaseName()) Is Nothing Then
            _entries.Add(entry)
        End If
    End Sub

    Public Sub FillList(ByRef list As Windows.Forms.ListBox)
        Dim item As MappackEntry

        ' The box is cleared first, so a second call redraws the list rather than adding to it.
        list.Items.Clear()

        For Each item In _entries
            list.Items.Add(item.BaseName())
        Next


    End Sub

End Class
