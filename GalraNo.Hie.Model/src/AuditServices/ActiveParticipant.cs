using System.Collections.Generic;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// One person or process taking part in an audited event; an audit message may hold several of
    /// these.
    /// </summary>
    public class ActiveParticipant
    {
        public ActiveParticipant()
        {
            // Starts with an empty set so role codes can be added without a null check.
            RoleIdCodes = new HashSet<CodedValueType>();
        }

        public int Id { get; set; }

        /// <summary>
        /// The kind of user reference, e.g. user name or URI representing the person.
        /// </summary>
        public string UserId { get; set; }

        /// <summary>
        /// Alternative user name as used by the underlying technology platform.
        /// </summary>
        public string AlternativeUserId { get; set; }

        /// <summary>
        /// Human-meaningful name for the user.
        /// </summary>
        public string UserName { get; set; }

        /// <summary>
        /// Indicator that user is or is not the requestor, or initiator, for the event being audited.
        /// </summary>
        public bool? IsRequestor { get; set; }

        /// <summary>
        /// The network access point identifier. The type of identifier is identified by the
        /// NetworkAccessPointType attribute.
        /// </summary>
        public string NetworkAccessPointId { get; set; }

        /// <summary>
        /// An identifier for the type of network access point that originated the audit event.
        ///
        /// 1 = Machine Name, including DNS name
        /// 2 = IP Address
        /// 3 = Telephone Number
        /// 4 = Email address
        /// 5 = URI (User directory, HTTP-PUT, ftp, etc.)
        /// </summary>
        public byte? NetworkAccessPointType { get; set; }

        /// <summary>
        /// Pointer to the AuditMessage table.
        /// </summary>
        public virtual AuditMessage AuditMessage { get; set; }

        /// <summary>
        /// Codes for the roles this participant played in the event; empty when none were given.
        /// </summary>
        public virtual ICollection<CodedValueType> RoleIdCodes { get; set; }
    }
}
