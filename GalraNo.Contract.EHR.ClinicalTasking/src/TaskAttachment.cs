using System;
using System.Collections.Generic;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Encapsulates a patient item attached to a task
    /// </summary>
    public class TaskAttachment
    {
        /// <summary>
        /// Gets or sets the attachment id.
        /// </summary>
        /// <value>
        /// The attachment id.
        /// </value>
        public string AttachmentId { get; set; }
        /// <summary>
        /// Gets or sets the encounter id.
        /// </summary>
        /// <value>
        /// The encounter id.
        /// </value>
        public Guid EncounterId { get; set; }
        /// <summary>
        /// Gets or sets the encounter timestamp.
        /// </summary>
        /// <value>
        /// The encounter timestamp.
        /// </value>
        public DateTime EncounterTimestamp { get; set; }
        /// <summary>
        /// Gets or sets the encounter timestamp time zone.
        /// </summary>
        /// <value>
        /// The encounter timestamp time zone.
        /// </value>
        public int EncounterTimestampTimeZone { get; set; }
        /// <summary>
        /// Gets or sets a value indicating whether this instance is restricted.
        /// </summary>
        /// <value>
        ///   <c>true</c> if this instance is restricted; otherwise, <c>false</c>.
        /// </value>
        public bool IsRestricted { get; set; }
        /// <summary>
        /// Gets or sets the description.
        /// </summary>
        /// <value>
        /// The description.
        /// </value>
        public string Description { get; set; }
        /// <summary>
        /// Gets or sets the attached person ids.
        /// </summary>
        /// <value>
        /// The attached person ids.
        /// </value>
        public IEnumerable<Guid> AttachedPersonIds { get; set; }
    }
}
