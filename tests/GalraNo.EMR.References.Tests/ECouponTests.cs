using System;
using System.Collections.Generic;
using System.Threading;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.ExternalReferences;
using GalraNo.Util;
using Xunit;

namespace GalraNo.EMR.References.Tests
{
    /// <summary>088: e-coupon requests through the ecoupon_msg_export queue and the LDM bridge (unreachable here).</summary>
    [Collection("References database")]
    public class ECouponTests
    {
        public ECouponTests()
        {
            Database.Ready();
            Database.SetConfig("LDM_DEFAULT_LOCATION_ID", null);
        }

        private static ECouponResponse Answer(string source)
        {
            return new ECouponResponse
            {
                TransactionId = "T-1",
                Source = source,
                Programs = new List<PatientSavingsProgram>
                {
                    new PatientSavingsProgram { ProgramId = "A", ProgramName = "Copay card", ProgramNotes = "first", ProgramType = PatientSavingsProgramType.SAVINGS, PrintableImage = new byte[] { 1, 2 }, ImageFormat = "png" },
                    new PatientSavingsProgram { ProgramId = "B", ProgramName = "No image", ProgramType = PatientSavingsProgramType.SAVINGS },
                    new PatientSavingsProgram { ProgramId = "C", ProgramName = "Guide", ProgramNotes = "last", ProgramType = PatientSavingsProgramType.SCRIPTGUIDE, PrintableImage = new byte[] { 3 }, ImageFormat = "png" }
                }
            };
        }

        [Fact]
        public void QueuedRequest_IsPendingUntilAnswered_ThenItsLastPrintableProgramIsAttachedToTheMedication()
        {
            var manager = new ECouponManager();
            var request = new ECouponRequest();
            request.Prescription.ProductNdc = "00093714656";
            string messageId = manager.AddECouponRequest(request, "9001");

            Assert.Contains("00093714656", manager.GetPendingRequests()[messageId]);
            Assert.Null(manager.CheckResponse(messageId));
            manager.ClearMessage(messageId);
            Assert.True(manager.GetPendingRequests().ContainsKey(messageId));

            manager.UpdateResponse(messageId, XmlSerializationTools.Serialize(Answer("LDM")), "LDM");
            Assert.False(manager.GetPendingRequests().ContainsKey(messageId));

            var medication = new MedicationData { Id = Guid.NewGuid() };
            ECouponResponse response = new ECouponWorker().GetECouponResponse(messageId, medication);

            Assert.Equal("T-1", response.TransactionId);
            PrintableDocument document = Assert.Single(medication.PrintableDocuments);
            Assert.Equal("Guide", document.DocumentName);
            Assert.Equal("SCRIPTGUIDE", document.DocumentType);
            Assert.Equal("C", document.TransactionId);
            Assert.Equal("last", medication.ECouponNote);

            manager.ClearMessage(messageId);
            Assert.Null(manager.CheckResponse(messageId));
        }

        [Fact]
        public void AnswerFromAnotherSource_IsReturnedButLeavesTheMedicationAsItWas()
        {
            var manager = new ECouponManager();
            string messageId = manager.AddECouponRequest(new ECouponRequest(), "9001");
            manager.UpdateResponse(messageId, XmlSerializationTools.Serialize(Answer("OTHER")), "OTHER");

            var medication = new MedicationData { Id = Guid.NewGuid() };
            Assert.NotNull(new ECouponWorker().GetECouponResponse(messageId, medication));
            Assert.Null(medication.PrintableDocuments);
            Assert.Null(medication.ECouponNote);
            manager.ClearMessage(messageId);
        }

        [Fact]
        public void DirectRequest_WhenTheBridgeCannotBeReached_StillReportsTheMedicationOnce_WithoutCoupons()
        {
            var manager = new ECouponManager();
            var done = new ManualResetEventSlim();
            MedicationData reported = null;
            int reports = 0;
            manager.ECouponResponseReceived += (sender, args) => { reported = args.Medication; Interlocked.Increment(ref reports); done.Set(); };
            var medication = new MedicationData { Id = Guid.NewGuid(), NdcId = "00093714656", Quantity = "30" };
            var patient = new PatientData { PersonId = "P-88", DateOfBirth = new DateTime(1980, 1, 1), Gender = PatientData.GENDER.MALE };
            var provider = new ProviderData { Id = Database.ProviderId, EnterpriseId = Database.Enterprise, PracticeId = Database.Practice };

            manager.ProcessPatientSavingsProgram(medication, patient, provider, "9001");
            manager.ProcessPatientSavingsProgram(medication, patient, provider, "9001");

            Assert.True(done.Wait(TimeSpan.FromSeconds(30)));
            Thread.Sleep(500);
            Assert.Same(medication, reported);
            Assert.Equal(1, reports);
            Assert.True(medication.WasPatientSavingsProgramRequested);
            Assert.Null(medication.PrintableDocuments);
        }
    }
}
