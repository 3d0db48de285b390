using System;

namespace GalraNo.Data
{
    /// <summary>A database error raised through the client; the message is the server's.</summary>
    [Serializable]
    public class SmartDBException : Exception
    {
        public SmartDBException(string message) : base(message)
        {
        }

        public SmartDBException(string message, Exception innerException) : base(message, innerException)
        {
        }

        /// <summary>The statement that failed, where there was one.</summary>
        public string CommandText { get; internal set; }
    }
}
