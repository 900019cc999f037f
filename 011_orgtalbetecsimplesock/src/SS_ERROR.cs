/*
 * Error codes passed with every onError event of the TCP client, the server and the UDP client.
 */
using org.talbetec.dispatching;
using System.Net.Sockets;

namespace org.talbetec.simplesock
{
    public enum SS_ERROR
    {
        SSE_ConnectionFailed = 0,
        SSE_SendingWhileNotConnected,
        SSE_ListenFailed,
        SSE_AcceptAttemptWhileConnecting,
        SSE_ReceiveFailed,
        SSE_PortInUse
    };
}
