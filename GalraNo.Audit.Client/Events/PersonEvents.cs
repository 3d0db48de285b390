using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Events of a person record: demographics, enrolment in the portal, guardians and dependents, forms.</summary>
    public class PersonEvents : AuditEvents
    {
        internal PersonEvents(AuditContext context)
            : base(context, "Person")
        {
        }

        public void AccountClosedOrUnEnrollAll(Guid personId, string personName, params DataTrail[] dataTrail)
        {
            Write("AccountClosedOrUnEnrollAll", personId, personName, dataTrail);
        }

        public void AddressChanged(Guid personId, string personName, string description, params DataTrail[] dataTrail)
        {
            Write("AddressChanged", personId, personName, dataTrail, "Description", description);
        }

        public void ClientDefinedChange(Guid personId, int fieldId, string description, params DataTrail[] dataTrail)
        {
            Write("ClientDefinedChange", personId, null, dataTrail, "Field Id", fieldId, "Description", description);
        }

        public void DependentAdded(Guid personId, string personName, params DataTrail[] dataTrail)
        {
            Write("DependentAdded", personId, personName, dataTrail);
        }

        public void DependentRemoved(Guid personId, string personName, params DataTrail[] dataTrail)
        {
            Write("DependentRemoved", personId, personName, dataTrail);
        }

        public void DupePersonIgnoreClicked(Guid personId, string personName)
        {
            Write("DupePersonIgnoreClicked", personId, personName, null);
        }

        public void EMPIUpdatedDemo(Guid personId, string personName, params DataTrail[] dataTrail)
        {
            Write("EMPIUpdatedDemo", personId, personName, dataTrail);
        }

        public void EnrollmentCompleted(Guid personId, string personName)
        {
            Write("EnrollmentCompleted", personId, personName, null);
        }

        public void EnrollmentRequestApproved(Guid personId, string personName)
        {
            Write("EnrollmentRequestApproved", personId, personName, null);
        }

        public void EnrollmentRequestDenied(Guid personId, string personName)
        {
            Write("EnrollmentRequestDenied", personId, personName, null);
        }

        public void EnrollmentRequestReceived(Guid personId, string personName)
        {
            Write("EnrollmentRequestReceived", personId, personName, null);
        }

        public void EnrollmentSent(Guid personId, string personName)
        {
            Write("EnrollmentSent", personId, personName, null);
        }

        public void EnrollmentTokenReGenerated(Guid personId, string personName, string practiceId, string practiceName)
        {
            Write("EnrollmentTokenReGenerated", personId, personName, null, "Practice Id", practiceId, "Practice Name", practiceName);
        }

        public void GuardianAdded(Guid personId, string personName, params DataTrail[] dataTrail)
        {
            Write("GuardianAdded", personId, personName, dataTrail);
        }

        public void GuardianRemoved(Guid personId, string personName, params DataTrail[] dataTrail)
        {
            Write("GuardianRemoved", personId, personName, dataTrail);
        }

        public void IMHFormCompleted(Guid personId, string personName, string formId)
        {
            Write("IMHFormCompleted", personId, personName, null, "Form Id", formId);
        }

        public void IMHFormSent(Guid personId, string personName, string formId)
        {
            Write("IMHFormSent", personId, personName, null, "Form Id", formId);
        }

        public void MaintenanceScreenAccessed(Guid personId, string personName)
        {
            Write("MaintenanceScreenAccessed", personId, personName, null);
        }

        public void MergePeople(Guid personId, params DataTrail[] dataTrail)
        {
            Write("MergePeople", personId, null, dataTrail);
        }

        public void PHIFieldAccessed(Guid personId, string personName, string fieldName, string oldValue, string newValue)
        {
            Write("PHIFieldAccessed", personId, personName, null, "Field Name", fieldName, "Old Value", oldValue, "New Value", newValue);
        }

        public void SupportingRoleScreenAccessed(Guid personId, string personName)
        {
            Write("SupportingRoleScreenAccessed", personId, personName, null);
        }

        public void UnEnrollFromPractice(Guid personId, string personName, string destinationApp)
        {
            Write("UnEnrollFromPractice", personId, personName, null, "Destination App", destinationApp);
        }

        public void UnEnrollPatientFromPractice(Guid personId, string personName, string destinationApp, params DataTrail[] dataTrail)
        {
            Write("UnEnrollPatientFromPractice", personId, personName, dataTrail, "Destination App", destinationApp);
        }
    }
}
