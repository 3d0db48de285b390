using System;

namespace GalraNo.Audit.Client
{
    /// <summary>Patient education documents saved, viewed or printed for a patient.</summary>
    public class PatientEducationEvents : AuditEvents
    {
        internal PatientEducationEvents(AuditContext context)
            : base(context, "PatientEducation")
        {
        }

        public void Printed(Guid personId, string personName, string document, Guid providerId)
        {
            Write("Printed", personId, personName, null, "Document", document, "Provider Id", providerId);
        }

        public void Saved(Guid personId, string personName, string document, Guid providerId)
        {
            Write("Saved", personId, personName, null, "Document", document, "Provider Id", providerId);
        }

        public void Viewed(Guid personId, string personName, string document, Guid providerId)
        {
            Write("Viewed", personId, personName, null, "Document", document, "Provider Id", providerId);
        }
    }
}
