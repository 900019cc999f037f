/*
 * Reassembles length-prefixed frames from the receive stream in incomingBuffer, which persists
 * across chunks.
 */
using System;
using System.Collections.Generic;
using org.talbetec.dispatching;

namespace org.talbetec.simplesock
{
    class SimpleMessageClient : SSClient
    {
        List<Byte> incomingBuffer = new List<Byte>();

        public SimpleMessageClient()
        {
        }

        public void sendMessage(SimpleMessage message)
        {
            return;
        }

        protected override void onIncomingData(byte[] data)
        {
            incomingBuffer.AddRange(data);
            while (incomingBuffer.Count >= 2)
            {
                // Each frame is a 2-byte big-endian length followed by that many bytes: 00 05 plus
                // five bytes gives total_length 5, and the frame is removed only once 7 bytes are
                // buffered; with 6 it waits for the next chunk.
                var total_length = incomingBuffer[0] * 256 + incomingBuffer[1];
                if ((incomingBuffer.Count - 2) < total_length)
                    break;

                if (total_length >= 2)
                {
                    var msgid = incomingBuffer[2] * 256 + incomingBuffer[3];
                }

                incomingBuffer.RemoveRange(0, 2 + total_length);
            }
        }
    }
}
