using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Communications;
using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.PHR;
using GalraNo.NextMD.Templates;
using GalraNo.NextMD.InstantMedicalHistory;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Appointments;
using GalraNo.NextMD.Auditing;
using GalraNo.NextMD.Interop;
using GalraNo.NextMD.UI;
using GalraNo.NextMD.Documents;
using System.Diagnostics;
using GalraNo.Core.ExceptionHandling;
using DataConn = GalraNo.NextMD.Data.ClientDatabaseConnection;
using SmartParam = GalraNo.Data.SmartParam;
using DBCommand = GalraNo.Data.DBCommand;
using NetFrmWork= GalraNo.Core;
using System.Data;

namespace GalraNo.NextMD
{
    /// <summary>
    /// The COM default interface of NextMDServices (ProgId "GalraNo.NextMD"): the members the EMR host
    /// calls, as NextMDServices declares them; the screens reach the services through it too.
    /// </summary>
    [ComVisible(true)]
    public interface INextMDServices
    {
        string LaunchApptSearchScreen(NextMDAppointmentRequest req);
        IntPtr ParentHWnd { get; set; }
        NextMDServices.HostApplicationType HostApplication { get; set; }
        INGOMSProxy JALNOTIAProxy { get; }
        void CreateNewTask(string[] patientIdsList, string subject, string description);
        DialogResult CreateNewTask(string[] patientIdsList, string subject, string categoryId, string description, bool isRestricted = false);
        void EditImhConfig();
        void EditPractice();
        void EditCertificates();
        void EditCommRoutingLists();
        void EditChsRoutingLists();
        void EditRxRoutingLists();
        void EditApptRoutingLists();
        void EditOnlineFormsRoutingLists();
        void EditImhRoutingLists();
        void EditTemplates();
        bool Enroll(string id);
        bool EnrollLegacy(string id);
        bool EnrollMulti(string id);
        bool EditAccountAccess(string id);
        void ExportTemplate(string id);
        void ExportTemplate(string personId, string templateSetId);
        void ImportTemplate();
        void ImportTemplate(string assignmentId);
        void RevokeTemplate(string patientId);
        void ForwardTemplate(NGWebObject template);
        bool Login(object userAccessToken);
        void NewMailMessage();
        void SendMessage();
        void SendMessageForReportResult(string reportName, string reportResult, bool isScheduledMsgMode);
        void SendMessageForReportResult(string reportName, string reportResult, bool isScheduledMsgMode, string sourceName);
        void SendMessageForBrileLixPatient(string personId, bool isScheduledMsgMode);
        void SendMessageWithCurrentPatient();
        void ReplyMessage(NextMDCommunication message);
        void ReadMailMessage(object id);
        void ReadMailMessage(string id);
        void ReadMailMessage(string id, bool openreadOnly);
        void ShowAppointmentRequestList();
        void ShowTemplateImportList();
        void HandleAppointmentRequest(string id);
        void HandleAppointmentRequestDeleted(string id, bool showDeleted);
        void HandleEvaluationRequest(string id);
        void HandleMedRenewals(string id);
        void HandleMedRenewalsDeleted(string id);
        void HandleMedRenewals(string id, bool showDeleted);
        void LockAccount(string id);
        void UnlockAccount(string id);
        void SetSession(object emrUserId, object emrEnterpriseId, object emrPracticeId);
        void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId);
        void SetSession(string emrUserId, string emrEnterpriseId, string emrPracticeId, string emrProviderId, string emrLocationId);
        string PatientRestrictionInd(string patientId);
        void SendImhForm(string patient, int imhFormId);
        void SendDocument(string patientId, string[] docIds);
        void SendDocumentWithComments(string patientId, string docId);
        void LoadNxDocumentHistory(string patientId, string docId);
        void SendICSImage(string patientId, string docId);
        bool SendICSImageDocument(string patientId, string docId, bool sendAnnotations, bool isImagePreviewed);
        bool IsDocumentSentToPatientPortal(string patientId, string docId);
        bool IsDocumentRead(string patientId, string docId);
        bool RecallDocument(string patientId, string docId, bool isRefiled);
        void SendEMRCrystalReport(string patientId, string docId);
        void SendLabResult(string patientId, string path, string comments);
        void SendDocument(string patientId, string docId);
        void SendPatientEducation(string patientId, string docId);
        void ShowMedicationRequestList();
        void HandleMedicationRequest(string personId, string emrPracticeId);
        NextMDPatientCollection BrowseForPersons(string LastName, string FirstName, string MiddleName, string City, string AddressLine1, string State, string Zip, string Sex, string BirthDate);
        NextMDPatient BrowseForPatient(bool showNextMDEnrolledOnly);
        NextMDPatientCollection BrowseForPatient(bool showNextMDEnrolledOnly, bool AllowMultiSelect);
        NextMDPatient BrowseForPersons(bool showNextMDEnrolledOnly);
        NextMDPatientCollection BrowseForPersons(bool showNextMDEnrolledOnly, bool AllowMultiSelect);
        void EditRoutingRules();
        void EditApptNotification();
        void EditEmailTemplate();
        bool IsEnrolled(string personId);
        bool IsNextMDConfigured();
        bool FirePatientSelected(string patientId);
        bool FireInboxItemSelected(string patientId, object item);
        void FireGoToPatientChart(string patientId);
        void FireGoToMedicationModule(string patientId);
        void FireReturnFromMedicationModule();
        void FirePatientInboxItemOpened(string patientId);
        void SendAppointmentCancellation(string apptId, string personId);
        void SendApppointmentNotifcations(string apptId, string personId);
        bool SendCCD(string personId, string practiceId, string userId, string documentId, string content);
        bool HandleEnrollmentRequest(string id);
        bool HandleEnrollmentRequest(IEnrollmentRequest request);
    }
}
