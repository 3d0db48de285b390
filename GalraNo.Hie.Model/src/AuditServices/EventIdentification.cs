using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Model.AuditServices
{
    /// <summary>
    /// What happened in the audited event, when it happened, and whether it succeeded.
    /// </summary>
    public class EventIdentification
    {
        public EventIdentification()
        {
            // Starts empty, since an event may carry no detailed type codes.
            EventTypes = new HashSet<CodedValueType>();
        }

        public int Id { get; set; }

        /// <summary>
        /// The time when the event occurred.
        /// </summary>
        public DateTime EventDateTime { get; set; }

        /// <summary>
        /// Type of event action that took place. e.g. create, read, update, delete, execute.
        /// 
        /// 0 = Not Applicable
        /// 1 = Create
        /// 2 = Read/View/Print
        /// 3 = Update
        /// 4 = Delete
        /// 5 = Execute
        /// </summary>
        public byte? EventActionCode { get; set; }

        /// <summary>
        /// Indicator specifying whether the event succeeded or failed.
        /// 
        /// 0 = Success
        /// 4 = Minor failure
        /// 8 = Serious failure
        /// 12 = Major failure
        /// </summary>
        public byte EventOutcomeIndicator { get; set; }

        /// <summary>
        /// Pointer to the AuditMessage table.
        /// </summary>
        public virtual AuditMessage AuditMessage { get; set; }

        /// <summary>
        /// Pointer to the CodedValueType table. Identifier specifying a particular type of event.
        /// </summary>
        public virtual CodedValueType EventId { get; set; }

        /// <summary>
        /// Pointer to the CodedValueType table. Identifiers specifying more detailed information
        /// about the event type. The meaning of type is specified by the event identifier field.
        /// </summary>
        public virtual ICollection<CodedValueType> EventTypes { get; set; }
    }
}
