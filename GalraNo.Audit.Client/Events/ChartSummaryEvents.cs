using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Chart summary events: allergies, diagnoses, problems and medications added, changed or viewed, documents read.</summary>
    public class ChartSummaryEvents : AuditEvents
    {
        internal ChartSummaryEvents(AuditContext context)
            : base(context, "ChartSummary")
        {
        }

        public void AllergyAdded(Guid personId, Guid allergyId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("AllergyAdded", personId, personName, dataTrail, "Allergy Id", allergyId, "Description", description);
        }

        public void AllergyRemoved(Guid personId, Guid allergyId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("AllergyRemoved", personId, personName, dataTrail, "Allergy Id", allergyId, "Description", description);
        }

        public void AllergyResolved(Guid personId, Guid allergyId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("AllergyResolved", personId, personName, dataTrail, "Allergy Id", allergyId, "Description", description);
        }

        public void AllergyViewAll(Guid personId, string personName)
        {
            Write("AllergyViewAll", personId, personName, null);
        }

        public void DiagnosisAdded(Guid personId, Guid diagnosisId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("DiagnosisAdded", personId, personName, dataTrail, "Diagnosis Id", diagnosisId, "Description", description);
        }

        public void DiagnosisModified(Guid personId, Guid diagnosisId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("DiagnosisModified", personId, personName, dataTrail, "Diagnosis Id", diagnosisId, "Description", description);
        }

        public void DiagnosisRemoved(Guid personId, Guid diagnosisId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("DiagnosisRemoved", personId, personName, dataTrail, "Diagnosis Id", diagnosisId, "Description", description);
        }

        public void DiagnosisViewAll(Guid personId, string personName)
        {
            Write("DiagnosisViewAll", personId, personName, null);
        }

        public void DocumentReadByGuardian(Guid personId, string personName, string guardianName, Guid documentId, string documentName)
        {
            Write("DocumentReadByGuardian", personId, personName, null, "Guardian Name", guardianName, "Document Id", documentId, "Document Name", documentName);
        }

        public void DocumentReadByPatient(Guid personId, string personName, Guid documentId, string documentName)
        {
            Write("DocumentReadByPatient", personId, personName, null, "Document Id", documentId, "Document Name", documentName);
        }

        public void DocumentSentByProvider(Guid personId, string personName, string providerName, Guid documentId, string documentType)
        {
            Write("DocumentSentByProvider", personId, personName, null, "Provider Name", providerName, "Document Id", documentId, "Document Type", documentType);
        }

        public void MedicationAdded(Guid personId, Guid medicationId, string personName, string medicationName, params DataTrail[] dataTrail)
        {
            Write("MedicationAdded", personId, personName, dataTrail, "Medication Id", medicationId, "Medication Name", medicationName);
        }

        public void MedicationRemoved(Guid personId, Guid medicationId, string personName, string medicationName, params DataTrail[] dataTrail)
        {
            Write("MedicationRemoved", personId, personName, dataTrail, "Medication Id", medicationId, "Medication Name", medicationName);
        }

        public void MedicationRenewalRequestResponded(Guid personId, Guid medicationId, string personName, string medicationName)
        {
            Write("MedicationRenewalRequestResponded", personId, personName, null, "Medication Id", medicationId, "Medication Name", medicationName);
        }

        public void MedicationRenewalRequestSent(Guid personId, Guid medicationId, string personName, string medicationName)
        {
            Write("MedicationRenewalRequestSent", personId, personName, null, "Medication Id", medicationId, "Medication Name", medicationName);
        }

        public void MedicationRenewed(Guid personId, Guid medicationId, string personName, string medicationName, params DataTrail[] dataTrail)
        {
            Write("MedicationRenewed", personId, personName, dataTrail, "Medication Id", medicationId, "Medication Name", medicationName);
        }

        public void MedicationStopped(Guid personId, Guid medicationId, string personName, string medicationName, params DataTrail[] dataTrail)
        {
            Write("MedicationStopped", personId, personName, dataTrail, "Medication Id", medicationId, "Medication Name", medicationName);
        }

        public void MedicationViewAll(Guid personId, string personName)
        {
            Write("MedicationViewAll", personId, personName, null);
        }

        public void ProblemAdded(Guid personId, Guid problemId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("ProblemAdded", personId, personName, dataTrail, "Problem Id", problemId, "Description", description);
        }

        public void ProblemModified(Guid personId, Guid problemId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("ProblemModified", personId, personName, dataTrail, "Problem Id", problemId, "Description", description);
        }

        public void ProblemRemoved(Guid personId, Guid problemId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("ProblemRemoved", personId, personName, dataTrail, "Problem Id", problemId, "Description", description);
        }

        public void ProblemViewAll(Guid personId, string personName)
        {
            Write("ProblemViewAll", personId, personName, null);
        }
    }
}
