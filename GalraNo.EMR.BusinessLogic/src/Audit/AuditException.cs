/*
 * Exception type for audit errors, with parameterless and message constructors.
 */
using System;

namespace GalraNo.EMR.BusinessLogic.Audit
{
    public class AuditException : Exception
    {
        public AuditException() { }
        public AuditException(string message) : base(message) { }
    }
}
