using Dorrezo.Sdk.Common;
using System;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// A constraint that must be met in opder to accept a temporarily invalid doscument (with the
    /// severity of "X > Information") as valid.
    ///
    /// @NotThreadSafe
    /// </summary>
    [Serializable]
    public class Constraint
    {
        private Severity      _Severity;
        /// <summary>
        /// The constructor overwrites this default, so CustomMessage is null when null is passed.
        /// </summary>
        private CodedValue    _CustomMessage = new CodedValue();

        /// <summary>
        /// the constraint's severity
        /// </summary>
        public Severity Severity { get { return _Severity; } }

        /// <summary>
        /// Custom message for condition constraints previously defined.
        ///
        /// This message is e.g. presented to the user when condition-times are ignored
        /// by the client.
        /// 
        /// @return Might be null if no custom message is defined.
        /// </summary>
        public CodedValue CustomMessage { get { return _CustomMessage; } }

        /// <summary>
        /// Severity and message are fixed at construction; subclasses add only their own limits.
        /// </summary>
        public Constraint(Severity severity, CodedValue customMessage)
        {
            _Severity = severity;
            _CustomMessage = customMessage;
        }
    }
}
