Imports PopMM
Imports Xunit

' PopMM's lobby packets (issue 7).
Public Class LobbyTests

    ' Socket reads end anywhere: a frame may come in pieces, several may come at once, and a string may hold the
    ' framing's own characters.
    <Fact>
    Public Sub TheRouterCutsTheSocketTextIntoWholePackets()
        Dim router As New MessageRouter
        Dim received As New List(Of Packet)
        AddHandler router.MessageReady, Sub(ByRef m As Packet) received.Add(m)
        Dim first As New Packet(PacketType.RoomMessage, "")
        first.AddArgument(-7) : first.AddArgument("12:i3;s2:") : first.AddArgument("")
        Dim second As New Packet(PacketType.Ping, "")
        Dim text As String = first.ToWinsockString() & second.ToWinsockString()
        router.AddBuffer(text.Substring(0, 1))
        router.AddBuffer(text.Substring(1, 9))
        Assert.Empty(received)
        router.AddBuffer(text.Substring(10))
        Assert.Equal(2, received.Count)
        Assert.Equal(PacketType.RoomMessage, received(0).HandlerID())
        Assert.Equal(-7, received(0).ReadInt())
        Assert.Equal("12:i3;s2:", received(0).ReadString())
        Assert.Equal("", received(0).ReadString())
        Assert.Equal(PacketType.Ping, received(1).HandlerID())
    End Sub

End Class
