''' <summary>
''' Listens on a local port and collects the received data.
''' </summary>
Public Class SocketServer
    Private WithEvents SckPoints As MSWinsockLib.Winsock
    Private WithEvents sckPoints2 As MSWinsockLib.Winsock
    ''' <summary>What the listener received, each arrival followed by a terminator (AppState.PointsListener's is shown by frmPointsDat)</summary>
    Public ReceivedData As String

    Public Sub New()
        ' Errors while creating the sockets or starting to listen are skipped, so the object can
        ' exist without listening.
        On Error Resume Next
        SckPoints = New MSWinsockLib.WinsockClass()
        sckPoints2 = New MSWinsockLib.WinsockClass()
        SckPoints.LocalPort = 7589
        SckPoints.Listen()
    End Sub

    Public Sub StopListening()
        SckPoints.Close()
    End Sub

    Private Sub SckPoints_ConnectionRequest(ByVal requestID As Integer) Handles SckPoints.ConnectionRequest
        ' SckPoints only listens. Accepted connections are handed to sckPoints2, which does all
        ' the reading and replying; it accepts only once closed, so an earlier connection is
        ' closed first.
        sckPoints2.Close()
        sckPoints2.Accept(requestID)
    End Sub

    Private Sub sckPoints2_DataArrival(ByVal bytesTotal As Integer) Handles sckPoints2.DataArrival
        Dim data() As Byte = Nothing
        Dim hexText As String, text As String
        Dim index As Integer
        sckPoints2.GetData(data)
        hexText = String.Empty
        text = String.Empty
        For index = 0 To UBound(data)
            hexText = hexText & ToHex(data(index)) & StringTable.GetString(98197599)
            ' Bytes below 32 are replaced by a fixed string. Bytes 32 and above are converted with
            ' Chr.
            If data(index) >= 32 Then
                text &= Chr(data(index))
            Else
                text &= StringTable.GetString(98197599)
            End If
        Next
        ' Each arrival is appended to ReceivedData, followed by a terminator.
        AppState.PointsListener.ReceivedData = AppState.PointsListener.ReceivedData & text & StringTable.GetString(98197526)
        ' A reply is sent after every arrival.
        sckPoints2.SendData(StringTable.GetString(98202761))
    End Sub

    Public Sub CloseConnection()
        sckPoints2.Close()
    End Sub

    Private Function ToHex(ByVal value As Byte) As String
        Dim hexValue As String = Hex(value)
        ' Hex of a Byte gives one or two digits. For example, 10 gives A, and a one-digit result
        ' gets a prefix.
        If Len(hexValue) < 2 Then
            hexValue = StringTable.GetString(98202768) & hexValue
        End If
        If Len(hexValue) < 2 Then
            hexValue = StringTable.GetString(98202768) & hexValue
        End If
        Return hexValue
    End Function
End Class
