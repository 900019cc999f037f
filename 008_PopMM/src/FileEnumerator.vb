' Walks the files directly inside one folder. The constructor takes the file list once, then
' HasNext and NextFile step an index through that list, and NextFile returns either the full path
' or a lowercase name relative to the folder.
Imports Microsoft.VisualBasic.FileIO
Imports System.IO

Public NotInheritable Class FileEnumerator

#Region "Class Members"

    Private _files() As String
    Private _index As Int32
    Private _source As String

#End Region


    Public Sub New(ByVal Source As String, _
                   Optional ByVal Extension As String = "*.*")

        If Strings.Right(Source, 1) <> StringTable.GetString(98196771) Then
            Source &= StringTable.GetString(98196771)
        End If

        _source = Source

        _files = System.IO.Directory.GetFiles(Source)
        ' -1 means nothing has been returned yet, because NextFile advances the index before it
        ' reads, so the first call gives element 0.
        _index = -1


    End Sub

    Public Function NextFile(ByVal Style As Boolean) As String
        If HasNext() = True Then
            _index = _index + 1
            If Style = True Then
                Return _files(_index)
            Else
                ' Both the path and the folder are lowercased, so the folder prefix is removed
                ' whatever its case and the name that is left is all lowercase.
                Return Replace(Strings.LCase(_files(_index)), Strings.LCase( _
                               _source), String.Empty)
            End If
        Else
            Return Nothing
        End If
    End Function

    Public Function HasNext() As Boolean
        ' An empty folder gives UBound -1, so -1 < -1 is false and no file is handed out.
        Return _index < UBound(_files)
    End Function

    Public Function Count() As Int32
        Return UBound(_files) + 1
    End Function
End Class
