/*
 * Connection states of the TCP client; the zero value CS_Disconnected is also the default.
 */
using org.talbetec.dispatching;
using System.Net.Sockets;

namespace org.talbetec.simplesock
{
    public enum CONNECT_STATE
    {
        CS_Disconnected = 0, CS_Connecting, CS_Connected
    };
}
