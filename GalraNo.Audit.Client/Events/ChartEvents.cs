using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>Events of a patient's chart: access, appointments, templates and letters printed, recalls, PHR documents, tasks.</summary>
    public class ChartEvents : AuditEvents
    {
        internal ChartEvents(AuditContext context)
            : base(context, "Chart")
        {
        }

        public void AppointmentAccessed(Guid personId, string personName, DateTime appointmentDate)
        {
            Write("AppointmentAccessed", personId, personName, null, "Appointment Date", appointmentDate);
        }

        public void AppointmentCancelled(Guid personId, string personName, string appointmentId, DateTime appointmentDate, string reason)
        {
            Write("AppointmentCancelled", personId, personName, null, "Appointment Id", appointmentId, "Appointment Date", appointmentDate, "Reason", reason);
        }

        public void AppointmentConflictOverride(Guid personId, string personName, string eventName, DateTime appointmentDate)
        {
            Write("AppointmentConflictOverride", personId, personName, null, "Event Name", eventName, "Appointment Date", appointmentDate);
        }

        public void AppointmentFormTemplatePrinted(Guid personId, string personName, string templateName, DateTime appointmentDate)
        {
            Write("AppointmentFormTemplatePrinted", personId, personName, null, "Template Name", templateName, "Appointment Date", appointmentDate);
        }

        public void AppointmentLabelTemplatePrinted(Guid personId, string personName, string templateName, DateTime appointmentDate)
        {
            Write("AppointmentLabelTemplatePrinted", personId, personName, null, "Template Name", templateName, "Appointment Date", appointmentDate);
        }

        public void AppointmentLettersPrinted(Guid personId, string personName, string appointmentDate)
        {
            Write("AppointmentLettersPrinted", personId, personName, null, "Appointment Date", appointmentDate);
        }

        public void AppointmentReminderSent(Guid personId, string personName, string appointmentId, DateTime appointmentDate)
        {
            Write("AppointmentReminderSent", personId, personName, null, "Appointment Id", appointmentId, "Appointment Date", appointmentDate);
        }

        public void AppointmentRequested(Guid personId, string personName, string appointmentId, DateTime appointmentDate)
        {
            Write("AppointmentRequested", personId, personName, null, "Appointment Id", appointmentId, "Appointment Date", appointmentDate);
        }

        public void AppointmentRespondedToPatient(Guid personId, string personName, string appointmentId, DateTime appointmentDate, string status)
        {
            Write("AppointmentRespondedToPatient", personId, personName, null, "Appointment Id", appointmentId, "Appointment Date", appointmentDate, "Status", status);
        }

        public void AppointmentScheduledWithRealTime(Guid personId, string personName, string appointmentId, DateTime appointmentDate)
        {
            Write("AppointmentScheduledWithRealTime", personId, personName, null, "Appointment Id", appointmentId, "Appointment Date", appointmentDate);
        }

        public void AppointmentTooltipViewed(Guid personId, string personName, DateTime appointmentDate)
        {
            Write("AppointmentTooltipViewed", personId, personName, null, "Appointment Date", appointmentDate);
        }

        public void AppointmentWaitlistCompletedSuccessfully(Guid personId, string personName, DateTime appointmentDate, string resource, string eventName)
        {
            Write("AppointmentWaitlistCompletedSuccessfully", personId, personName, null, "Appointment Date", appointmentDate, "Resource", resource, "Event Name", eventName);
        }

        public void AppointmentWaitlistCreated(Guid personId, string personName, string resource, string eventName, string duration, string location, DateTime startDate, DateTime endDate)
        {
            Write("AppointmentWaitlistCreated", personId, personName, null, "Resource", resource, "Event Name", eventName, "Duration", duration, "Location", location, "Start Date", startDate, "End Date", endDate);
        }

        public void AppointmentWaitlistDeleted(Guid personId, string personName, string resource, string eventName, string location, DateTime startDate, DateTime endDate)
        {
            Write("AppointmentWaitlistDeleted", personId, personName, null, "Resource", resource, "Event Name", eventName, "Location", location, "Start Date", startDate, "End Date", endDate);
        }

        public void ChartAccessed(Guid personId, string personName)
        {
            Write("ChartAccessed", personId, personName, null);
        }

        public void ChartClosed(Guid personId, string personName)
        {
            Write("ChartClosed", personId, personName, null);
        }

        public void ChartCreated(Guid personId, string personName)
        {
            Write("ChartCreated", personId, personName, null);
        }

        public void ClaimFormTemplatePrinted(Guid personId, string personName, string templateName, int encounterNumber)
        {
            Write("ClaimFormTemplatePrinted", personId, personName, null, "Template Name", templateName, "Encounter Number", encounterNumber);
        }

        public void ClaimLabelTemplatePrinted(Guid personId, string personName, string templateName, int encounterNumber)
        {
            Write("ClaimLabelTemplatePrinted", personId, personName, null, "Template Name", templateName, "Encounter Number", encounterNumber);
        }

        public void EligibilityInquiryIssue(Guid personId, string personName, string payerName, string renderingLocation)
        {
            Write("EligibilityInquiryIssue", personId, personName, null, "Payer Name", payerName, "Rendering Location", renderingLocation);
        }

        public void EligibilityInquiryResponse(Guid personId, string personName, string payerName, string response)
        {
            Write("EligibilityInquiryResponse", personId, personName, null, "Payer Name", payerName, "Response", response);
        }

        public void EmployerInsuranceChange(Guid personId, string personName, string oldValue, string newValue)
        {
            Write("EmployerInsuranceChange", personId, personName, null, "Old Value", oldValue, "New Value", newValue);
        }

        public void EncounterChargeDeleted(Guid personId, string personName, string chargeSim, string chargePrice, string renderingProvider, int encounterNumber)
        {
            Write("EncounterChargeDeleted", personId, personName, null, "Charge Sim", chargeSim, "Charge Price", chargePrice, "Rendering Provider", renderingProvider, "Encounter Number", encounterNumber);
        }

        public void EncounterDeleted(Guid personId, string personName, int encounterNumber)
        {
            Write("EncounterDeleted", personId, personName, null, "Encounter Number", encounterNumber);
        }

        public void EncounterFormTemplatePrinted(Guid personId, string personName, string templateName, int encounterNumber)
        {
            Write("EncounterFormTemplatePrinted", personId, personName, null, "Template Name", templateName, "Encounter Number", encounterNumber);
        }

        public void EncounterLabelTemplatePrinted(Guid personId, string personName, string templateName, int encounterNumber)
        {
            Write("EncounterLabelTemplatePrinted", personId, personName, null, "Template Name", templateName, "Encounter Number", encounterNumber);
        }

        public void GuarantorChanged(Guid personId, string personName, string oldValue, string newValue)
        {
            Write("GuarantorChanged", personId, personName, null, "Old Value", oldValue, "New Value", newValue);
        }

        public void MergeChart(Guid personId, string personName, params DataTrail[] dataTrail)
        {
            Write("MergeChart", personId, personName, dataTrail);
        }

        public void PHRExport(Guid personId, string personName, string documentId)
        {
            Write("PHRExport", personId, personName, null, "Document Id", documentId);
        }

        public void PHRRead(Guid personId, string personName, string documentId)
        {
            Write("PHRRead", personId, personName, null, "Document Id", documentId);
        }

        public void PHRRequest(Guid personId, string personName, string documentId)
        {
            Write("PHRRequest", personId, personName, null, "Document Id", documentId);
        }

        public void PHRRequestFailed(Guid personId, string personName, string documentId)
        {
            Write("PHRRequestFailed", personId, personName, null, "Document Id", documentId);
        }

        public void PatientDataSheetPrinted(Guid personId, string personName)
        {
            Write("PatientDataSheetPrinted", personId, personName, null);
        }

        public void PatientStatusChanged(Guid personId, string personName, string oldValue, string newValue)
        {
            Write("PatientStatusChanged", personId, personName, null, "Old Value", oldValue, "New Value", newValue);
        }

        public void PrivacyNoticeChangeIssueDate(Guid personId, string personName, string change)
        {
            Write("PrivacyNoticeChangeIssueDate", personId, personName, null, "Change", change);
        }

        public void RecallLettersPrinted(Guid personId, string personName)
        {
            Write("RecallLettersPrinted", personId, personName, null);
        }

        public void RecallRead(Guid personId, string personName, string recallItem, string appName)
        {
            Write("RecallRead", personId, personName, null, "Recall Item", recallItem, "App Name", appName);
        }

        public void RecallSent(Guid personId, string personName, string recallItem, string sourceApp, string destinationApp)
        {
            Write("RecallSent", personId, personName, null, "Recall Item", recallItem, "Source App", sourceApp, "Destination App", destinationApp);
        }

        public void ReferralRequestIssued(Guid personId, string personName, string renderingProvider)
        {
            Write("ReferralRequestIssued", personId, personName, null, "Rendering Provider", renderingProvider);
        }

        public void ReferralRequestResponse(Guid personId, string personName)
        {
            Write("ReferralRequestResponse", personId, personName, null);
        }

        public void RelationshipDeleted(Guid personId, string personName, string relationship)
        {
            Write("RelationshipDeleted", personId, personName, null, "Relationship", relationship);
        }

        public void RelationshipHidden(Guid personId, string personName, string relationship, string relationshipDescription)
        {
            Write("RelationshipHidden", personId, personName, null, "Relationship", relationship, "Relationship Description", relationshipDescription);
        }

        public void TaskFieldChanged(Guid personId, string personName, Guid taskId, string fieldName, string oldValue, string newValue)
        {
            Write("TaskFieldChanged", personId, personName, null, "Task Id", taskId, "Field Name", fieldName, "Old Value", oldValue, "New Value", newValue);
        }
    }
}
