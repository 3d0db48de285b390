/*
 * Models a registry response: a status, a request id, and a list of registry errors that also
 * records a highest-severity string.
 */
using System.Collections.Generic;
using System.Text;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public struct RegistryErrorBo
    {
        public string CodeContext;
        public string ErrorCode;
        public string Location;
        public string Severity;
        public string Value;
       
        /// <summary>
        /// Appends the five fields with no separator between them, so the text runs together as
        /// "CodeContext: xErrorCode: y…". A null field prints as empty.
        /// </summary>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();
            sb.AppendFormat("CodeContext: {0}", CodeContext);
            sb.AppendFormat("ErrorCode: {0}", ErrorCode);
            sb.AppendFormat("Location: {0}", Location);
            sb.AppendFormat("Severity: {0}", Severity);
            sb.AppendFormat("Value: {0}", Value);
            return sb.ToString();
        }
    }

    public class RegistryErrorBoCollection: List<RegistryErrorBo>
    {
        public string HighestSeverity { get; set; }
    }

    public class RegistryResponseBo
    {
        public ResponseStatus Status;
        public RegistryErrorBoCollection RegistryErrorBoCollection;
        public string RequestId;

        /// <summary>
        /// Creates the error collection here, so it is not null right after construction. The
        /// status constructor chains to this one to get the same collection.
        /// </summary>
        public RegistryResponseBo()
        {
            RegistryErrorBoCollection = new RegistryErrorBoCollection();
        }

        public RegistryResponseBo(ResponseStatus status)
            : this()
        {
            Status = status;
        }
    }
}
