using System;

namespace GalraNo.Audit.Client
{
    /// <summary>Lab order events: results read by the patient or a guardian, or sent by a provider.</summary>
    public class OrderEvents : AuditEvents
    {
        internal OrderEvents(AuditContext context)
            : base(context, "Order")
        {
        }

        public void LabResultReadByGuardian(Guid personId, string personName, string guardianName, Guid testId, string procedureName)
        {
            Write("LabResultReadByGuardian", personId, personName, null, "Guardian Name", guardianName, "Test Id", testId, "Procedure Name", procedureName);
        }

        public void LabResultReadByPatient(Guid personId, string personName, Guid testId, string procedureName)
        {
            Write("LabResultReadByPatient", personId, personName, null, "Test Id", testId, "Procedure Name", procedureName);
        }

        public void LabResultSentByProvider(Guid personId, string personName, string providerName, Guid testId, string procedureName)
        {
            Write("LabResultSentByProvider", personId, personName, null, "Provider Name", providerName, "Test Id", testId, "Procedure Name", procedureName);
        }
    }
}
