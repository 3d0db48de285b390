using System;
using System.Runtime.Serialization;

namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// Thrown when an interface message holds data that cannot be saved; the agent answers the
    /// sender with an error acknowledgement carrying the message.
    /// </summary>
    [Serializable]
    public class AckErrorException : Exception
    {
        public AckErrorException() { }
        public AckErrorException(string message) : base(message) { }
        public AckErrorException(string message, Exception innerException) : base(message, innerException) { }
        protected AckErrorException(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
