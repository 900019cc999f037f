namespace ClientRepair
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;

    /// <summary>
    /// Splits a text on a delimiter and walks through the resulting elements one by one.
    /// </summary>
    public class cStringTokenizer
    {
        private string[] st;
        private int index;

        public cStringTokenizer(string text, string delimiter)
        {
            /// Create the string array and initialize the index counter.
            this.st = Strings.Split(text, delimiter, -1, CompareMethod.Binary);
            this.index = 0;
        }

        /// <summary>
        /// Tells whether another element can be read.
        /// </summary>
        /// <returns>True if there's another element to be read, else False.</returns>
        public bool hasNext()
        {
            return this.index <= Information.UBound(this.st, 1);
        }

        /// <summary>
        /// This returns the next element on the list as long as our index counter has not exceeded our string array.
        /// </summary>
        /// <returns>The string at the index position, or an empty string if not found.</returns>
        public string getNext()
        {
            string peek = this.peek();
            this.index++;
            return peek;
        }

        /// <summary>
        /// Same as "getNext", except this function just returns the element without moving the index to the next position.
        /// </summary>
        /// <returns>The element at the index position, or an empty string if not found.</returns>
        public string peek()
        {
            if (this.hasNext())
            {
                return this.st[this.index];
            }
            return "";
        }
    }
}
