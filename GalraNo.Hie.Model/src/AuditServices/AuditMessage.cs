using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// Root of one audit record; participants, sources, objects and the event all point back to it.
    /// </summary>
    public class AuditMessage : IAuditable
    {
        public AuditMessage()
        {
            // The three collections start empty, so a new message can be filled without null
            // checks.
            ActiveParticipants = new HashSet<ActiveParticipant>();
            SourceIdentifications = new HashSet<AuditSourceIdentification>();
            ParticipantObjectIdentifications = new HashSet<ParticipantObjectIdentification>();
        }

        public int Id { get; set; }

        /// <summary>
        /// Time the record was created; kept apart from EventIdentification.EventDateTime, the time
        /// of the event itself.
        /// </summary>
        public DateTime CreateTimestamp { get; set; }

        /// <summary>
        /// Pointer to the ActiveParticipant table.
        /// </summary>
        public virtual ICollection<ActiveParticipant> ActiveParticipants { get; set; }

        /// <summary>
        /// Pointer to the AuditArchive table.
        /// </summary>
        public virtual AuditArchive AuditArchive { get; set; }

        /// <summary>
        /// Pointer to the AuditSourceIdentification table.
        /// </summary>
        public virtual ICollection<AuditSourceIdentification> SourceIdentifications { get; set; }

        /// <summary>
        /// Pointer to the ParticipantObjectIdentification table.
        /// </summary>
        public virtual ICollection<ParticipantObjectIdentification> ParticipantObjectIdentifications { get; set; }

        /// <summary>
        /// Pointer to the EventIdentification table.
        /// </summary>
        public virtual EventIdentification EventIdentification { get; set; }
    }
}
