/*
 * Sends and receives UDP datagrams on one IPv4 socket. startListening binds it and starts a chain
 * of BeginReceiveFrom calls: each dataReceived copies the datagram out of the shared buffer,
 * raises onDataReceived through the dispatcher and posts the next receive. sendData works without
 * listening. stop closes the socket and swaps in a fresh unbound one, and the listening flag tells
 * the pending callback not to report the resulting failure.
 */
using System;
using System.Net;
using System.Net.Sockets;
using org.talbetec.dispatching;

namespace org.talbetec.simplesock
{
    public class SSUdpClient
    {
        /// <summary>
        /// Single 16384-byte receive buffer shared by the receive chain; it is reused for every
        /// datagram, which is why dataReceived copies the bytes out.
        /// </summary>
        private byte[] buffer = new byte[128 * 128];
        private Socket socket;
        private String clientIp;
        private int clientPort;
        private int listenPort;
        private bool listening;

        #region Events

        public delegate void OnDataReceivedDelegate(SSUdpClient source, byte[] data, String sourceIp, int sourcePort);

        public event OnDataReceivedDelegate onDataReceived;

        public delegate void OnErrorDelegate(SSUdpClient source, SS_ERROR error_type, String message);

        public event OnErrorDelegate onError;

        #endregion Events

        public SSUdpClient()
        {
            socket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
        }

        public void stop()
        {
            if (socket != null)
            {
                listening = false;
                socket.Close();
                socket = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
            }
        }

        public void startListening()
        {
            startListening(0);
        }

        /// <summary>
        /// Port 0 lets the system pick a free port, which is then read from LocalEndPoint into
        /// listenPort, e.g. 0 in, 50123 out. Any failure, including in Bind, is reported as
        /// SSE_PortInUse.
        /// </summary>
        public void startListening(int port)
        {
            if (listening)
            {
                throwError(SS_ERROR.SSE_ListenFailed, "Already listening!");
                return;
            }

            try
            {
                var endPoint = new IPEndPoint(IPAddress.Any, port);
                socket.Bind(endPoint);

                EndPoint rev_endPoint = new IPEndPoint(IPAddress.Any, 0);
                socket.BeginReceiveFrom(buffer, 0, buffer.Length, SocketFlags.None, ref rev_endPoint, dataReceived, rev_endPoint);

                IPEndPoint localIpEndPoint = socket.LocalEndPoint as IPEndPoint;
                listenPort = localIpEndPoint.Port;

                listening = true;
            }
            catch (Exception ex)
            {
                throwError(SS_ERROR.SSE_PortInUse, "UDP port " + port + " already in use: " + ex.Message);
            }
        }

        public int getListenPort()
        {
            return listenPort;
        }

        /// <summary>
        /// ip must be a literal address, since IPAddress.Parse throws otherwise and nothing here
        /// catches it; send errors arrive later in OnSent.
        /// </summary>
        public void sendData(String ip, int port, byte[] data)
        {
            clientIp = ip;
            clientPort = port;

            var endPoint = new IPEndPoint(IPAddress.Parse(ip), port);

            socket.BeginSendTo(data, 0, data.Length, SocketFlags.None, endPoint, OnSent, null);
        }

        private void OnSent(IAsyncResult result)
        {
            try
            {
                socket.EndSendTo(result);
            }
            catch (Exception ex)
            {
                throwError(SS_ERROR.SSE_ConnectionFailed, "Failed to send: " + ex.Message);
            }
        }

        private void dataReceived(IAsyncResult result)
        {
            try
            {
                EndPoint endPoint = new IPEndPoint(IPAddress.Any, 0);
                int read = socket.EndReceiveFrom(result, ref endPoint);

                // Get "Global Copys" of what we are going to send toward Dispatcher
                byte[] receivedBytes = new byte[read];

                for (int i = 0; i < read; ++i)
                {
                    receivedBytes[i] = buffer[i];
                }

                Dispatcher.invoke(() =>
                {
                    if (onDataReceived != null)
                        onDataReceived(this, receivedBytes, ((IPEndPoint)endPoint).Address.ToString(), ((IPEndPoint)endPoint).Port);
                });
            }
            catch (Exception ex)
            {
                // After stop, the closed socket makes EndReceiveFrom throw; returning here ends
                // the receive chain.
                if (!listening) // stop was called.
                    return;
                throwError(SS_ERROR.SSE_ReceiveFailed, "Receiving data failes: " + ex.Message);
            }

            // Await waiting for more data
            EndPoint wait_endPoint = new IPEndPoint(IPAddress.Any, 0);
            // Re-arms after each datagram and after reported errors, so one failed receive does
            // not stop listening.
            socket.BeginReceiveFrom(buffer, 0, buffer.Length, SocketFlags.None, ref wait_endPoint, dataReceived, wait_endPoint);
        }

        private void throwError(SS_ERROR code, String message)
        {
            Dispatcher.invoke(() =>
            {
                if (onError != null)
                    onError(this, code, message);
            });
        }
    }
}
