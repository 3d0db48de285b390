/*
 * Signals that a document entity failed validation. It derives from XdsRepositoryException, so a
 * catch of that base type also catches this one, and each constructor only forwards to the
 * matching base constructor.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions
{
    public class InvalidDocumentException : XdsRepositoryException
    {
        public InvalidDocumentException()
            : base("The Document Entity did not pass validation")
        {
        }

        public InvalidDocumentException(string message)
            : base(message)
        {
        }

        public InvalidDocumentException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        protected InvalidDocumentException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }
    }
}
