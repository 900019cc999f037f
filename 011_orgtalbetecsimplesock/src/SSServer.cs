/*
 * Accepts TCP connections on a port across all local addresses and hands each accepted TcpClient
 * to onIncomingConnection. listen starts the listener and one BeginAcceptTcpClient; each
 * completion in DoAcceptTcpClientCallback re-arms the next accept before raising the event, so an
 * accept stays pending while listening. stopListening sets the state first, so the accept that
 * then fails is recognized and not re-armed.
 */
using org.talbetec.dispatching;
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace org.talbetec.simplesock
{
    public enum SSS_State
    {
        SSS_NotListening = 1, SSS_Listening
    };

    public class SSServer
    {
        private TcpListener listener;
        private int port;

        private SSS_State state;

        public delegate void OnErrorDelegate(SSServer source, SS_ERROR errcode, String message);
        public event OnErrorDelegate onError;

        
        private ManualResetEvent tcpClientConnected =
            new ManualResetEvent(false);

        public SSServer()
        {
            state = SSS_State.SSS_NotListening;
        }

        ~SSServer()
        {
            stopListening();
        }

        private void throwError(SS_ERROR errcode, String message)
        {
            Dispatcher.invoke(() => { if (onError != null) onError(this, errcode, message); });
        }

        /// <summary>
        /// Reports a second call, or a failed Start such as on a port already bound, through
        /// onError instead of throwing.
        /// </summary>
        public void listen(int port)
        {
            if (state == SSS_State.SSS_Listening)
            {
                throwError(SS_ERROR.SSE_ListenFailed, "Already listening!");
                return;
            }

            this.port = port;
            try
            {
                this.listener = new TcpListener(IPAddress.Any, port);
                this.listener.Start();
                state = SSS_State.SSS_Listening;
                beginListening();
            }
            catch (Exception ex)
            {
                Dispatcher.invoke(() => { if (onError != null) onError(this, SS_ERROR.SSE_ListenFailed, "Failed listening: " + ex.Message); } );
            }
        }

        /// <summary>
        /// Public only as the AsyncCallback. The listener comes from AsyncState, and a failed
        /// accept is retried unless stopListening already changed the state.
        /// </summary>
        public void DoAcceptTcpClientCallback(IAsyncResult ar)
        {

            TcpListener listener = (TcpListener)ar.AsyncState;
            TcpClient client = null;
            try
            {
                client = listener.EndAcceptTcpClient(ar);
            }
            catch (Exception)
            {
                if (state == SSS_State.SSS_NotListening) // stop listening was called.
                    return;
                beginListening();
                return;
            }

            Console.WriteLine("Client connected completed");
            beginListening();

            // The next accept is already armed when this is raised; the handler owns the
            // TcpClient, for example by passing it to SSClient.accept.
            Dispatcher.invoke(() => { if (onIncomingConnection != null) onIncomingConnection(this, client); } );
        }

        private void beginListening()
        {
            listener.BeginAcceptTcpClient(new AsyncCallback(DoAcceptTcpClientCallback),
                listener);
        }

        /// <summary>
        /// The state changes before Stop, so the callback that Stop makes fail takes the no-retry
        /// path; calling this when not listening does nothing.
        /// </summary>
        public void stopListening()
        {
            if (state == SSS_State.SSS_Listening)
            {
                if (listener != null)
                {
                    state = SSS_State.SSS_NotListening;
                    listener.Stop();
                    Dispatcher.invoke(() => { if (onStoppedListening != null) onStoppedListening(this); } );
                }
            }
        }

        public delegate void OnIncomingConnectionDelegate(SSServer source, TcpClient newclient);
        public event OnIncomingConnectionDelegate onIncomingConnection;

        public delegate void OnStoppedListeningDelegate(SSServer source);
        public event OnStoppedListeningDelegate onStoppedListening;
    }
}
