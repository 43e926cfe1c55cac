/*
 * Exception with a message plus a public line field that callers may set.
 */
using System;

namespace TeltaZo
{
    public class HtmlDocumentException : Exception
    {
        public int line;

        public HtmlDocumentException(string message)
            : base(message)
        {
        }
    }
}
