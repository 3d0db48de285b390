using System;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.Runtime.Services.Validation
{
    /// <summary>
    /// A constraint that must be met in opder to accept a temporarily invalid doscument (with the
    /// severity of "X > Information") as valid.
    ///
    /// @NotThreadSafe
    /// </summary>
    [Serializable]
    public class UsageConstraint : Constraint
    {
        private bool    _Mandatory;
        private bool    _NotUsed;

        /// <summary>
        /// indicates if a line must be there
        /// </summary>
        public bool Mandatory { get { return _Mandatory; } }

        /// <summary>
        /// indicates if a line must not be there
        /// </summary>
        public bool NotUsed { get { return _NotUsed; } }

        /// <summary>
        /// Mandatory and NotUsed are stored independently; nothing here stops both from being true.
        /// </summary>
        internal UsageConstraint(Severity severity, CodedValue customMessage,
            bool mandatory, bool notUsed) : base(severity, customMessage)
        {
            _Mandatory = mandatory;
            _NotUsed = notUsed;
        }
    }
}
