/*
 * Declares another XdsException subtype that adds nothing to its base; each of its four
 * constructors hands message, inner exception or serialization data straight to the base.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions {
    public class XdsUnknownPatientException : XdsException {
        public XdsUnknownPatientException() {}

        public XdsUnknownPatientException(string message)
            : base(message) {}

        public XdsUnknownPatientException(string message, Exception exception)
            : base(message, exception) {}

        public XdsUnknownPatientException(SerializationInfo info, StreamingContext context)
            : base(info, context) {}
    }
}
