using System;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.Audit.Client
{
    /// <summary>System events: searches, reports, preferences, users, batches, portal messages and account locks.</summary>
    public class SystemAuditEvents : AuditEvents
    {
        internal SystemAuditEvents(AuditContext context)
            : base(context, "SystemAudit")
        {
        }

        public void AccountLockedByFailedLogins(Guid personId, string personName)
        {
            Write("AccountLockedByFailedLogins", personId, personName, null);
        }

        public void AccountLockedByPractice(Guid personId, string personName)
        {
            Write("AccountLockedByPractice", personId, personName, null);
        }

        public void AccountUnLockedByPractice(Guid personId, string personName)
        {
            Write("AccountUnLockedByPractice", personId, personName, null);
        }

        public void AccountUnlockedAfterFailedLoginWaitingPeriod(Guid personId, string personName, string waitingPeriod)
        {
            Write("AccountUnlockedAfterFailedLoginWaitingPeriod", personId, personName, null, "Waiting Period", waitingPeriod);
        }

        public void AppointmentConflictOverride(string eventName, DateTime appointmentDate)
        {
            Write("AppointmentConflictOverride", null, null, null, "Event Name", eventName, "Appointment Date", appointmentDate);
        }

        public void AppointmentLookupSearch(params DataTrail[] dataTrail)
        {
            Write("AppointmentLookupSearch", null, null, dataTrail);
        }

        public void EncounterLookupSearch(params DataTrail[] dataTrail)
        {
            Write("EncounterLookupSearch", null, null, dataTrail);
        }

        public void EnterpriseBatchGroupingCompleted(params DataTrail[] dataTrail)
        {
            Write("EnterpriseBatchGroupingCompleted", null, null, dataTrail);
        }

        public void EnterpriseBatchGroupingCreated(params DataTrail[] dataTrail)
        {
            Write("EnterpriseBatchGroupingCreated", null, null, dataTrail);
        }

        public void EnterpriseBatchGroupingDeleted(params DataTrail[] dataTrail)
        {
            Write("EnterpriseBatchGroupingDeleted", null, null, dataTrail);
        }

        public void MessageDeletedByRecipient(Guid personId, string personName, string appName)
        {
            Write("MessageDeletedByRecipient", personId, personName, null, "App Name", appName);
        }

        public void MessageDeletedBySender(Guid personId, string personName, string appName)
        {
            Write("MessageDeletedBySender", personId, personName, null, "App Name", appName);
        }

        public void MessageForwarded(Guid personId, string personName, string sourceApp, string destinationApp)
        {
            Write("MessageForwarded", personId, personName, null, "Source App", sourceApp, "Destination App", destinationApp);
        }

        public void MessageMarkedCompleted(Guid personId, string personName)
        {
            Write("MessageMarkedCompleted", personId, personName, null);
        }

        public void MessageMarkedUnCompleted(Guid personId, string personName)
        {
            Write("MessageMarkedUnCompleted", personId, personName, null);
        }

        public void MessageRead(Guid messageId, string personName, string appName)
        {
            Write("MessageRead", null, personName, null, "Message Id", messageId, "App Name", appName);
        }

        public void MessageSent(Guid personId, string personName, string sourceApp, string destinationApp)
        {
            Write("MessageSent", personId, personName, null, "Source App", sourceApp, "Destination App", destinationApp);
        }

        public void MessageUnreadWithDesignatedPeriod(Guid personId, string personName, string destinationApp)
        {
            Write("MessageUnreadWithDesignatedPeriod", personId, personName, null, "Destination App", destinationApp);
        }

        public void MultiStationLogonsExceeded()
        {
            Write("MultiStationLogonsExceeded", null, null, null);
        }

        public void MultiStationNotAllowed()
        {
            Write("MultiStationNotAllowed", null, null, null);
        }

        public void NewUserAdded(int userId, string userName, params DataTrail[] dataTrail)
        {
            Write("NewUserAdded", null, null, dataTrail, "User Id", userId, "User Name", userName);
        }

        public void OutsourceProcessLookupSearch(params DataTrail[] dataTrail)
        {
            Write("OutsourceProcessLookupSearch", null, null, dataTrail);
        }

        public void PasswordResetByPatient(Guid personId, string personName, string destinationApp)
        {
            Write("PasswordResetByPatient", personId, personName, null, "Destination App", destinationApp);
        }

        public void PasswordResetByPractice(Guid personId, string personName)
        {
            Write("PasswordResetByPractice", personId, personName, null);
        }

        public void PaymentConfigurationChange(params DataTrail[] dataTrail)
        {
            Write("PaymentConfigurationChange", null, null, dataTrail);
        }

        public void PendingChargesProcessLookupSearch(params DataTrail[] dataTrail)
        {
            Write("PendingChargesProcessLookupSearch", null, null, dataTrail);
        }

        public void PendingRentalEncounterProcessLookupSearch(params DataTrail[] dataTrail)
        {
            Write("PendingRentalEncounterProcessLookupSearch", null, null, dataTrail);
        }

        public void PersonLookupSearchCriteria(params DataTrail[] dataTrail)
        {
            Write("PersonLookupSearchCriteria", null, null, dataTrail);
        }

        public void PersonMergeLookupSearch(params DataTrail[] dataTrail)
        {
            Write("PersonMergeLookupSearch", null, null, dataTrail);
        }

        public void PracticeBatchAdded(params DataTrail[] dataTrail)
        {
            Write("PracticeBatchAdded", null, null, dataTrail);
        }

        public void PracticeSettingsChange(params DataTrail[] dataTrail)
        {
            Write("PracticeSettingsChange", null, null, dataTrail);
        }

        public void ReportExportedByUser(string reportName)
        {
            Write("ReportExportedByUser", null, null, null, "Report Name", reportName);
        }

        public void ReportImportedByUser(string reportName)
        {
            Write("ReportImportedByUser", null, null, null, "Report Name", reportName);
        }

        public void ReportPrintedByUser(string reportName, string reportDescription)
        {
            Write("ReportPrintedByUser", null, null, null, "Report Name", reportName, "Report Description", reportDescription);
        }

        public void ReportRanByUser(string reportName, string filterDescription)
        {
            Write("ReportRanByUser", null, null, null, "Report Name", reportName, "Filter Description", filterDescription);
        }

        public void ReportRanByUser(string reportName, params ReportFilter[] filters)
        {
            Write("ReportRanByUser", null, null, null, "Report Name", reportName);
        }

        public void ReverseAutoAdjustmentProcessLookupSearch(params DataTrail[] dataTrail)
        {
            Write("ReverseAutoAdjustmentProcessLookupSearch", null, null, dataTrail);
        }

        public void UniPrefAllergyInteractionLevelDisplayDefaultChanged(string oldValue, string newValue, params DataTrail[] dataTrail)
        {
            Write("UniPrefAllergyInteractionLevelDisplayDefaultChanged", null, null, dataTrail, "Old Value", oldValue, "New Value", newValue);
        }

        public void UniPrefAllergyInteractionLevelDisplayedMinimumChanged(string oldValue, string newValue, params DataTrail[] dataTrail)
        {
            Write("UniPrefAllergyInteractionLevelDisplayedMinimumChanged", null, null, dataTrail, "Old Value", oldValue, "New Value", newValue);
        }

        public void UniPrefCheckInteractionChanged(string oldValue, string newValue, params DataTrail[] dataTrail)
        {
            Write("UniPrefCheckInteractionChanged", null, null, dataTrail, "Old Value", oldValue, "New Value", newValue);
        }

        public void UniPrefDrugInteractionLevelDisplayDefaultChanged(string oldValue, string newValue, params DataTrail[] dataTrail)
        {
            Write("UniPrefDrugInteractionLevelDisplayDefaultChanged", null, null, dataTrail, "Old Value", oldValue, "New Value", newValue);
        }

        public void UniPrefDrugInteractionLevelDisplayedMinimumChanged(string oldValue, string newValue, params DataTrail[] dataTrail)
        {
            Write("UniPrefDrugInteractionLevelDisplayedMinimumChanged", null, null, dataTrail, "Old Value", oldValue, "New Value", newValue);
        }

        public void UserPrefCheckInteractionChanged(string userName, string oldValue, string newValue, params DataTrail[] dataTrail)
        {
            Write("UserPrefCheckInteractionChanged", null, null, dataTrail, "User Name", userName, "Old Value", oldValue, "New Value", newValue);
        }

        public void WorklogManagerLookupSearch(params DataTrail[] dataTrail)
        {
            Write("WorklogManagerLookupSearch", null, null, dataTrail);
        }
    }
}
