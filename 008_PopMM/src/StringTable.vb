''' <summary>
''' Stand-in for the program's hidden string table (see the README): the strings themselves are not in the sources,
''' so each id gives an opaque token made from the id alone.
''' </summary>
Public Module StringTable
    Public Function GetString(ByVal id As Integer) As String
        Return "id:" & id
    End Function
End Module
