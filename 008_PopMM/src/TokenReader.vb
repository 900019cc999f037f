''' <summary>
''' Splits a text on a separator and hands out the pieces in order. Current looks at the piece
''' without moving, and Next returns it and moves on.
''' </summary>
Public NotInheritable Class TokenReader

    Private _tokens() As String
    Private _position As Integer

    Public Sub New(ByVal Document As String, ByVal Seperator As String)

        _tokens = Strings.Split(Document, Seperator)
        _position = 0

    End Sub

    Public Function HasMore() As Boolean
        Return _position <= UBound(_tokens)
    End Function


    Public Function [Next]() As String
        Dim ReturnString As String

        ReturnString = Current()
        _position = _position + 1

        Return ReturnString
    End Function

    Public Function Current() As String

        ' Past the last piece an empty string is returned instead of an error, so callers that
        ' read fixed-size records past the end get empty fields.
        If HasMore() Then
            Return _tokens(_position)
        End If

        Return String.Empty

    End Function
End Class
