using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// One extra typed value attached to an audited object, for example part of a query.
    /// </summary>
    public class ParticipantObjectDetail
    {
        public int Id { get; set; }

        /// <summary>
        /// The type of the detail (as defined in valueset).
        /// </summary>
        public string Type { get; set; }

        /// <summary>
        /// Individual value held by the detail – base64 encoded value for query string.
        /// </summary>
        public byte[] Value { get; set; }

        /// <summary>
        /// Pointer to the ParticipantObjectIdentification table.
        /// </summary>
        public virtual ParticipantObjectIdentification ParticipantObjectIdentification { get; set; }
    }
}
