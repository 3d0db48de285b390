using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common.Infrastructure;
using GalraNo.PatientPortal.Contract.Audit;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Audit Proxy Class
    /// </summary>
    public sealed class AuditProxy : PatientPortalProxyBase<IAuditManager>, IAuditManager
    {
        /// <summary>
        /// Initializes a new instance of the AuditProxy class.
        /// </summary>
        public AuditProxy()
        {
        }

        /// <summary>
        /// Initializes a new instance of the AuditProxy class.
        /// </summary>
        /// <param name="baseAddress">base Address</param>
        public AuditProxy(string baseAddress)
        {
            // The channel is opened at construction; the parameterless constructor does not open
            // it.
            base.OpenChannel(baseAddress);
        }
        
        /// <summary>
        /// Inserts Audit Information
        /// </summary>
        /// <param name="entry">Audit Entry</param>
        /// <returns>true or false</returns>
        public bool InsertAuditInfo(AuditEntry entry)
        {
            // This returns the server's result of the insert. Callers decide what to do when it is
            // false.
            return Invoke<bool>("InsertAuditInfo", entry);
        }
    }
}
