/*
 * Defines the service layer's own exception type with the four usual constructors, each passing
 * straight to Exception.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class XdsServiceLayerException : Exception
    {
        public XdsServiceLayerException() { }

        public XdsServiceLayerException(string message)
            : base(message) { }

        public XdsServiceLayerException(string message, Exception innerException)
            : base(message, innerException) { }

        /// <summary>
        /// The serialization constructor lets the exception be rebuilt from SerializationInfo.
        /// </summary>
        protected XdsServiceLayerException(SerializationInfo info, StreamingContext context)
            : base(info, context) { }
    }
}
