''' <summary>
''' Stand-in for the program's hidden string table (see the README): the strings themselves are not in the sources,
''' so each id gives an opaque token made from the id alone.
''' </summary>
Public Module StringTable
    Sub New()
        Net.WebRequest.RegisterPrefix("id:", New TokenAddress())
    End Sub

    Public Function GetString(ByVal id As Integer) As String
        Return "id:" & id
    End Function

    ''' <summary>
    ''' Part of the hidden-string stand-in: an address that is a token ("id:98196074") is asked for as http://hidden/ and
    ''' the token's own text, so http_proxy can point it at stubs/webserver (its www/hidden folder). Without a proxy the
    ''' host is unknown and the request fails through the code's own error path.
    ''' </summary>
    Private Class TokenAddress
        Implements Net.IWebRequestCreate

        Public Function Create(ByVal uri As Uri) As Net.WebRequest Implements Net.IWebRequestCreate.Create
            Return Net.WebRequest.Create("http://hidden/" & uri.AbsolutePath)
        End Function
    End Class
End Module
