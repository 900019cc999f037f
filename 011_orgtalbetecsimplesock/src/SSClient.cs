/*
 * Runs one TCP connection, either opened with connect, which completes asynchronously in
 * connectResult, or adopted from an accepted TcpClient via accept. The state field moves from
 * CS_Disconnected to CS_Connecting to CS_Connected and back, and both worker threads poll it. Once
 * connected, a send thread drains sendqueue and a receive thread reads chunks and hands them to
 * onIncomingData. Events go through Dispatcher.invoke, which InitDispatcher initializes and
 * starts.
 */
using org.talbetec.dispatching;
using System;
using System.Collections.Generic;
using System.IO;
using System.Net.Sockets;
using System.Threading;

namespace org.talbetec.simplesock
{
    //
    // This is for streaming type traffic: TCP
    //
    public class SSClient
    {
        private TcpClient client;
        private String host;
        private int port;

        public static void InitDispatcher()
        {
            Dispatcher.InitDispatcher();
            Dispatcher.StartDispatcher();
        }

        #region Events

        public delegate void OnConnectedDelegate(SSClient source);

        public event OnConnectedDelegate onConnected;

        public delegate void OnErrorDelegate(SSClient source, SS_ERROR error_type, String message);

        public event OnErrorDelegate onError;

        public delegate void OnClosedDelegate(SSClient source);

        public event OnClosedDelegate onClosed;

        public delegate void OnDataReceivedDelegate(SSClient source, byte[] data);

        public event OnDataReceivedDelegate onDataReceived;

        public delegate void OnStateChangeDelegate(SSClient source, CONNECT_STATE newstate);

        public event OnStateChangeDelegate onStateChange;

        #endregion Events

        /// <summary>
        /// The state field already defaults to CS_Disconnected, so this setState finds no change
        /// and raises no onStateChange.
        /// </summary>
        public SSClient()
        {
            sendqueue = new Queue<byte[]>();
            client = new TcpClient();
            setState(CONNECT_STATE.CS_Disconnected);
        }

        ~SSClient()
        {
            if (state == CONNECT_STATE.CS_Connected)
                disconnect();
        }

        #region StateChange

        /// <summary>
        /// Raises onStateChange only on a real change, so when both worker threads set
        /// CS_Disconnected on exit, the later call finds the state already set and raises nothing.
        /// </summary>
        private void setState(CONNECT_STATE st)
        {
            if (state != st)
            {
                state = st;
                Dispatcher.invoke(() =>
                {
                    if (onStateChange != null)
                        onStateChange(this, st);
                });
            }
        }

        #endregion StateChange

        #region Connect

        private Thread receiveThread;
        private Thread sendThread;
        private CONNECT_STATE state;
        /// <summary>
        /// Set by disconnect() during CS_Connecting; connectResult checks it when the attempt
        /// completes and tears the socket down instead of finishing the connection.
        /// </summary>
        private bool abortConnecting;
        /// <summary>
        /// Shared between send() and the send thread; each Enqueue and Dequeue holds its lock.
        /// </summary>
        private Queue<byte[]> sendqueue;

        /// <summary>
        /// Reports misuse through onError rather than throwing. A new TcpClient and a new queue per
        /// attempt keep data queued for an earlier connection from being sent on this one.
        /// </summary>
        public void connect(String host, int port, Boolean ReuseAddress)
        {
            if (state != CONNECT_STATE.CS_Disconnected)
            {
                throwError(SS_ERROR.SSE_ConnectionFailed, "Already connected!");
                return;
            }

            if (client != null)
                client.Close();

            client = new TcpClient();

            sendqueue = new Queue<byte[]>();

            this.host = host;
            this.port = port;
            setState(CONNECT_STATE.CS_Connecting);
            abortConnecting = false;

            if (ReuseAddress == true)
            {
                client.Client.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
            }

            // Completion runs connectResult; control returns to the caller at once, in
            // CS_Connecting.
            client.BeginConnect(host, port, connectResult, null);
        }

        private void throwError(SS_ERROR errcode, String message)
        {
            Dispatcher.invoke(() => { if (onError != null) onError(this, errcode, message); });
        }

        /// <summary>
        /// Adopts an already connected TcpClient, such as one delivered by
        /// SSServer.onIncomingConnection; unlike connectResult it raises onStateChange but not
        /// onConnected.
        /// </summary>
        public void accept(TcpClient client)
        {
                
            if (state == CONNECT_STATE.CS_Disconnected)
            {
                this.client = client;


                setState(CONNECT_STATE.CS_Connected);
                beginSendingAndReceiving();

            }
            else
            {
                throwError(SS_ERROR.SSE_AcceptAttemptWhileConnecting, "Can not accept a connection while being connected!");
            }
        }

        /// <summary>
        /// Completion callback of BeginConnect. An aborted attempt raises onClosed; a failed
        /// EndConnect raises onError, then CS_Disconnected; success raises CS_Connected and
        /// onConnected and starts the worker threads.
        /// </summary>
        private void connectResult(IAsyncResult result)
        {
            if (abortConnecting)
            {
                if (client.Client.Connected)
                    client.Client.Disconnect(true);

                // disconnect() already set CS_Disconnected, so this usually changes nothing;
                // onClosed is the caller's notice that the aborted attempt ended.
                setState(CONNECT_STATE.CS_Disconnected);

                Dispatcher.invoke(() => { if (onClosed != null) onClosed(this); });

                return;
            }

            try
            {
                client.Client.EndConnect(result);
            }
            catch (Exception ex)
            {
                throwError(SS_ERROR.SSE_ConnectionFailed, ex.Message);
                setState(CONNECT_STATE.CS_Disconnected);
                return;
            }

            if (client.Connected)
            {
                setState(CONNECT_STATE.CS_Connected);
                Dispatcher.invoke(() => { if (onConnected != null) onConnected(this); });

                beginSendingAndReceiving();
            }
            else
            {
                setState(CONNECT_STATE.CS_Disconnected);
                throwError(SS_ERROR.SSE_ConnectionFailed, "Connection failed!");
            }

        }

        #endregion Connect

        /// <summary>
        /// Starts the two worker threads. Each one, on exit, aborts the other and sets
        /// CS_Disconnected, so either side ending brings down the whole connection.
        /// </summary>
        private void beginSendingAndReceiving()
        {
            receiveThread = new Thread(beginReceiving);
            receiveThread.Start();
            receiveThread.IsBackground = true;
            receiveThread.Priority = ThreadPriority.Lowest;


            sendThread = new Thread(beginSending);
            sendThread.IsBackground = true;
            sendThread.Priority = ThreadPriority.Lowest;
            sendThread.Start();
        }

        /// <summary>
        /// Polls the queue once per millisecond while CS_Connected. disconnect() ends the loop by
        /// changing the state; a SocketException from Send ends it with an onError.
        /// </summary>
        private void beginSending()
        {
            try
            {
                while (state == CONNECT_STATE.CS_Connected)
                {
                    Thread.Sleep(1);

                    while (sendqueue.Count > 0)
                    {
                        byte[] data;
                        lock (sendqueue) data = sendqueue.Dequeue();
                        if (data != null)
                        {
                            client.Client.Send(data);
                        }
                    }
                }
            }
            catch (SocketException ex)
            {
                throwError(SS_ERROR.SSE_SendingWhileNotConnected, ex.Message);
            }
            catch (ThreadAbortException)
            {
            }

            if (receiveThread.IsAlive)
                receiveThread.Abort();

            setState(CONNECT_STATE.CS_Disconnected);
        }

        /// <summary>
        /// Called via Dispatcher.invoke for each received chunk; overrides replace the
        /// onDataReceived event unless they call this base method.
        /// </summary>
        protected virtual void onIncomingData(byte[] data)
        {
            if (onDataReceived != null)
                onDataReceived(this, data);
        }

        /// <summary>
        /// Blocking read loop. Each Receive returns at most 1024 bytes, so 3000 bytes from the peer
        /// arrive as at least three chunks, with boundaries set by the socket rather than by the
        /// sender's calls.
        /// </summary>
        private void beginReceiving()
        {
            bool socketExceptionIsDisconnect = false;

            try
            {
                BinaryReader r = new BinaryReader(client.GetStream());
                while (client.Connected)
                {
                    var available = client.Available;

                    var buf = new byte[1024];

                    try
                    {
                        // A zero-length send probes the socket; on a broken connection it throws
                        // and lands in the catch below as a disconnect.
                        client.Client.Send(new byte[0]);
                        var bytes = client.Client.Receive(buf, 1024, SocketFlags.None);

                        if (bytes > 0)
                        {
                            byte[] newbytes = new byte[bytes];
                            for (int i = 0; i < newbytes.Length; ++i)
                                newbytes[i] = buf[i];

                            Dispatcher.invoke(() =>
                            {
                                onIncomingData(newbytes);
                            });
                        }
                        else
                        {
                            // Receive returning 0 means the peer closed its side.
                            socketExceptionIsDisconnect = true;
                            break;
                        }
                    }
                    catch (SocketException)
                    {
                        // normal exception if nothing received.
                        socketExceptionIsDisconnect = true; // better be save and assume it is a real disconnect.
                        break;
                    }
                }
            }
            catch (ThreadAbortException)
            {
            }

            // The socket is disconnected here only when the loop ended some other way, such as
            // client.Connected turning false or the thread being aborted; a SocketException while
            // doing so is ignored.
            if (!socketExceptionIsDisconnect)
            {
                try
                {
                    if (client.Connected)
                        client.Client.Disconnect(true);
                }
                catch (SocketException)
                {
                }
            }

            if (sendThread.IsAlive)
                sendThread.Abort();

            setState(CONNECT_STATE.CS_Disconnected);

            Dispatcher.invoke(() => { if (onClosed != null) onClosed(this); });
        }

        public CONNECT_STATE getConnectionState()
        {
            return state;
        }

        /// <summary>
        /// While connecting, only the flag is set, and connectResult cleans up. While connected,
        /// Shutdown makes the blocking Receive return or throw, so the receive thread ends and
        /// raises onClosed, and the send loop exits on the state change.
        /// </summary>
        public void disconnect()
        {
            if (state == CONNECT_STATE.CS_Connecting)
                abortConnecting = true;
            else if (state == CONNECT_STATE.CS_Connected)
            {
                try
                {
                    if (client.Client.Connected)
                        client.Client.Shutdown(SocketShutdown.Both);
                }
                catch (Exception)
                {
                }
            }

            setState(CONNECT_STATE.CS_Disconnected);
        }

        /// <summary>
        /// Non-blocking: data is queued and written by the send thread in FIFO order. Null is
        /// ignored, and calling while not CS_Connected raises onError instead of throwing.
        /// </summary>
        public void send(byte[] data)
        {
            if (state != CONNECT_STATE.CS_Connected)
            {
                Dispatcher.invoke(() => { if (onError != null) onError(this, SS_ERROR.SSE_SendingWhileNotConnected, "Trying to send data while not being connected!"); });
                return;
            }

            if (data != null)
                lock (sendqueue) sendqueue.Enqueue(data);
        }
    }
}
