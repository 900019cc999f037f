/*
 * Declares a message type whose constructor takes an integer message id.
 */
namespace org.talbetec.simplesock
{
    class SimpleMessage
    {
        public SimpleMessage(int messageId)
        {
        }
    }
}
