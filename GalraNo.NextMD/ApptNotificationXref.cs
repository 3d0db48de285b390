using System;
using System.Data;
using GalraNo.GaldaRel.Core;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>The notification templates chosen for an appointment (table appt_notification_xref).</summary>
    [Serializable]
    public class ApptNotificationXref : NGWebRowObject
    {
        public ApptNotificationXref()
        { }

        public ApptNotificationXref(IDataReader reader)
            : base(reader)
        { }

        public string AppointmentId { get; set; }

        public string NxPracticeId { get; set; }

        public string HtmlTemplateId { get; set; }

        public string PlainTextTemplateId { get; set; }

        public string SmsTemplateId { get; set; }
    }
}
