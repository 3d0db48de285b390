using System;

namespace GalraNo.Audit.Client
{
    /// <summary>Lab order events: results read by the patient or a guardian.</summary>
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
    }
}
