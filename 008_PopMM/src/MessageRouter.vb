''' <summary>
''' Collects the socket's text, which may hold part of a frame or several frames, and raises
''' MessageReady once per complete frame (framing: see Packet).
''' </summary>
Public Class MessageRouter

    Private _buffer As String = String.Empty

    Public Event MessageReady(ByRef Message As Packet)

    Public Sub AddBuffer(ByVal data As String)
        _buffer &= data
        Dim colon As Integer = _buffer.IndexOf(":"c)
        Do While colon > 0 AndAlso _buffer.Length > colon + CInt(_buffer.Substring(0, colon))
            Dim body As String = _buffer.Substring(colon + 1, CInt(_buffer.Substring(0, colon)))
            _buffer = _buffer.Substring(colon + 1 + body.Length)
            ' The body opens with the type field i<type>; and the arguments follow it.
            Dim typeEnd As Integer = body.IndexOf(";"c)
            Dim message As New Packet(CType(CInt(body.Substring(1, typeEnd - 1)), PacketType), body.Substring(typeEnd + 1))
            RaiseEvent MessageReady(message)
            colon = _buffer.IndexOf(":"c)
        Loop
    End Sub

End Class
