/*
 * Declares an XdsException subtype with no state or logic of its own; its four constructors only
 * forward their arguments to the matching base constructor.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions {
    public class XdsNotSinglePatientException : XdsException {
        public XdsNotSinglePatientException() {}

        public XdsNotSinglePatientException(string message)
            : base(message) {}

        public XdsNotSinglePatientException(string message, Exception exception)
            : base(message, exception) {}

        public XdsNotSinglePatientException(SerializationInfo info, StreamingContext context)
            : base(info, context) {}
    }
}
