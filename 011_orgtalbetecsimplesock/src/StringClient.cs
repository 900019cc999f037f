/*
 * Exchanges text as ASCII over the TCP client.
 */
using org.talbetec.dispatching;
using System;
using System.Net.Sockets;
using System.Text;

namespace org.talbetec.simplesock
{
    public class StringClient:SSClient
    {
        public delegate void OnStringData(StringClient source, String data);
        public event OnStringData onStringData;

        public StringClient()
        {
        }

        /// <summary>
        /// Each received chunk is decoded on its own, so one sent string may arrive in several
        /// onStringData calls; onDataReceived is not raised.
        /// </summary>
        protected override void onIncomingData(byte[] data)
        {
            if (onStringData != null)
            {
                Char[] chars = Encoding.ASCII.GetChars(data);
                onStringData(this, new String(chars));
            }
        }

        /// <summary>
        /// Characters outside ASCII are encoded as '?'.
        /// </summary>
        public void send(String data)
        {
            send(Encoding.ASCII.GetBytes(data));
        }
    }
}
