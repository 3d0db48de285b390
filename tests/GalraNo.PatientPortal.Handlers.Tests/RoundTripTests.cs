using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Messages;
using Xunit;

namespace GalraNo.PatientPortal.Handlers.Tests
{
    // The part's own round-trip tests (AutomatedTestBase), run through their RunTest as written on a
    // one-machine install: client and server are both the local database of db/setup.sh. A run passes
    // when it reaches its last step and its log reports no error from a processor.
    public class RoundTripTests
    {
        private const string Dsn = "Interface58UD2";
        private const string User = "testuser";
        private const string Password = "<password>";
        private const string HandlerDll = "GalraNo.GaldaRel.MessageHandlers.dll";
        // The system heartbeat's handler (type GUID and id of SystemLevelPingMessage): its tests send heartbeats,
        // one for each portal system the database holds.
        private const string PingSystemHandler = "A008110D5C454753A2860C88DAD7526APING_SYS";

        [Theory]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.AccountSettingsMessageHandlerUnitTest1))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.AppointmentBookedPracticeSentUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.AppointmentCancelledPracticeSentUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.AppointmentCancelledWebSentUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.AppointmentRemindersPracticeSentUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.ApptCancelReasonExportTestUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.BulkCCDHandlerV2UnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.BulkMessageUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.BulkMessageUnitTestV2))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.BulkNTierMessageHandlerUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.BulkNTierServerMessageHandlerUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.ClinicalDecisionMessageHandlerUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.EnrollmentCompleteUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.EnrollmentUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.EnterpriseExportTestUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.GaldaRelProvidereExportTestUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.IMHReturnCompletedCDAUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.IMHReturnCompletedDocumentUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.IMHSendQuestionaireToPatientUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.LocationExportTestUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.LockUserAccountV3UnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.NGWebEnrollmentHandlerUnitTestV2))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.NGWebMedRenewalUnitTestV2))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.NGWebPersonGrantUnitTestV2))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.NGWebPersonUnitTestV2))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PDFPatDocumentExportTestUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PHRDocumentUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PHRRequestHandlerUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PartialCCDHandlerUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PatDocumentExportTestUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PatientICSImageRecallUnitTest1))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PatientICSImageUnitTest1))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PingMessagetUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PolicyAssignUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PolicyDefinitionUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PracticeExportTestUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.PracticeResetResetPasswordUnitTest1))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.RXProviderUploadUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.ResetPasswordtUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.RoutingListsCollectionUpdateUnitTest1))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.RoutingListsTreeViewNodeUpdateUnitTest1))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.RoutingListsTreeViewNodeUpdateUnitTest2))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.TemplateAssignmentCompletedUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.TemplateImageUploadUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.TemplateMemberFormCompletedUnitTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.TemplateSetMemberUploadUniTest))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.UnLockUserAccountV3UnitTest1))]
        [InlineData(typeof(GalraNo.GaldaRel.MessageHandlers.UpdateMessageReadStatus))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.APIAutoEnrollmentHandlerUnitTest))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.AddObjectNoteRemotelyUnitTest1))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.AutoEnrollmentHandlerUnitTest))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.CertificateUploadTestUnitTest))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.ExportAuditLoaderUnitTest1))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.PatientDrivenEnrollmentResultUnitTest))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.PatientDrivenEnrollmentUnitTest))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.PatientICSImageUnitTest2))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.PatientPreferredPharmacyUnitTest1))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.SSOPracticesUploadTestUnitTest))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.SingleSignOnEnrollmentUnitTest))]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.SystemLevelPingMessageUnitTest), PingSystemHandler)]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.SystemLevelPingMessageUnitTest2), PingSystemHandler)]
        [InlineData(typeof(GalraNo.NextMD.MessageHandlers.UpdateDocumentReadStatus))]
        public void RoundTripTestRunsToItsEnd(Type roundTripTest, string handlerKey = null)
        {
            OdbcDataSource dsn = new OdbcDataSource(Dsn, User, Password);
            TestConfig config = new TestConfig(dsn);
            MessageHandlerDictionary handlers = new MessageHandlerDictionary();
            Assert.True(handlers.LoadFromAssembly(HandlerDll));
            AutomatedTestBase test = (AutomatedTestBase)Activator.CreateInstance(roundTripTest, dsn, dsn, handlerKey == null ? new MessageHandler(handlers) : handlers[handlerKey], config, config);
            List<string> log = new List<string>();
            test.OnEvent += log.Add;

            test.RunTest();

            Assert.Equal("Finishing Automated Test", log[log.Count - 1]);
            Assert.DoesNotContain(log, line => line.StartsWith("Result Message : ") && line != "Result Message : ");
            Assert.DoesNotContain(log, line => line.Contains("Exception"));
        }
    }
}
