/*
 * Holds one email's summary fields (sender, subject, priority, read and attachment flags, optional
 * delivery time) as settable properties.
 */
using System;

namespace GalraNo.Contract.EHR.Email
{
    public class EmailMessage
    {
        public string UniqueId { get; set; }

        /// <summary>
        /// Defaults to High, the enum's first member, unless set.
        /// </summary>
        public EmailPriority Priority { get; set; }

        public String Sender { get; set; }

        public String Subject { get; set; }

        public bool IsRead
        {
            get;
            set;
        }

        public bool HasAttachment { get; set; }

        public DateTime? DeliveryTime { get; set; }
    }
}
