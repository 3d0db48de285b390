/*
 * Base exception for XDS repository errors, with the four usual Exception constructors. Each
 * passes its arguments straight to System.Exception, and the protected one supports serialization.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions
{
    public class XdsRepositoryException : Exception
    {
        public XdsRepositoryException()
        {
        }

        public XdsRepositoryException(string message)
            : base(message)
        {
        }

        public XdsRepositoryException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        protected XdsRepositoryException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
