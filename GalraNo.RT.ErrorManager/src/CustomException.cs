/*
 * Defines an application exception whose constructors either pass a message straight to Exception
 * or build it with string.Format from a format and arguments, optionally wrapping an inner
 * exception.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.RT.ErrorManager
{
    [Serializable]
    public class CustomException : Exception
    {
        public CustomException()
        { }

        public CustomException(string message) : base(message)
        { }

        /// <summary>
        /// string.Format throws FormatException here if the format names an argument index past the
        /// end of args.
        /// </summary>
        public CustomException(string format, params object[] args)
            : base(string.Format(format, args))
        { }

        public CustomException(string message, Exception innerException) : base(message, innerException)
        { }

        public CustomException(string format, Exception innerException, params object[] args)
            : base(string.Format(format, args), innerException)
        { }

        protected CustomException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        { }
    }
}
