''' <summary>
''' One packet of PopMM's lobby protocol (stubs/lobbyserver speaks the same framing).
''' </summary>
''' <remarks>
''' Framing. The socket carries text (the Winsock text mode), so a frame is plain characters:
'''   &lt;length&gt;:&lt;body&gt;      length = the number of characters of body, in decimal digits.
''' The body is a row of typed fields, written and read strictly in order. The first field is the
''' packet type (an int holding the PacketType value); the packet's arguments follow:
'''   int     i&lt;decimal&gt;;                 for example i42; or i-1;
'''   string  s&lt;length&gt;:&lt;characters&gt;    for example s5:hello (length in characters, so any text fits)
'''   bool    travels as an int: -1 for True, 0 for False (VB's CInt); ReadBool takes any non-zero as True.
''' Example: a JoinRoom (15) of "Lobby" is 12:i15;s5:Lobby
''' The handshake that opens a session is raw text sent before any frame, not a frame.
''' </remarks>
Public Class Packet

    Private _type As PacketType
    Private _arguments As String
    Private _position As Integer

    ''' <summary>
    ''' Creates a packet of the given type; arguments holds its fields as they travel ("" for a new packet).
    ''' </summary>
    Public Sub New(ByVal type As PacketType, ByVal arguments As String)
        _type = type
        _arguments = arguments
    End Sub

    Public Function HandlerID() As PacketType
        Return _type
    End Function

    Public Sub AddArgument(ByVal value As Integer)
        _arguments &= "i" & CStr(value) & ";"
    End Sub

    Public Sub AddArgument(ByVal value As String)
        _arguments &= "s" & CStr(Len(value)) & ":" & value
    End Sub

    Public Function ReadInt() As Integer
        Return CInt(ReadField(";"c))
    End Function

    Public Function ReadString() As String
        Dim length As Integer = CInt(ReadField(":"c))
        Dim value As String = _arguments.Substring(_position, length)
        _position += length
        Return value
    End Function

    Public Function ReadBool() As Boolean
        Return ReadInt() <> 0
    End Function

    ''' <summary>
    ''' Reads the next field's digits, between its tag and the terminator, and moves past them.
    ''' </summary>
    Private Function ReadField(ByVal terminator As Char) As String
        Dim ending As Integer = _arguments.IndexOf(terminator, _position)
        Dim digits As String = _arguments.Substring(_position + 1, ending - _position - 1)
        _position = ending + 1
        Return digits
    End Function

    ''' <summary>
    ''' The fields as they travel, for the log.
    ''' </summary>
    Public Function ArgumentString() As String
        Return _arguments
    End Function

    ''' <summary>
    ''' The whole frame, ready for the socket.
    ''' </summary>
    Public Function ToWinsockString() As String
        Dim body As String = "i" & CStr(CInt(_type)) & ";" & _arguments
        Return CStr(body.Length) & ":" & body
    End Function

End Class
