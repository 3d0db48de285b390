namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
    using System;
    using System.Collections.Generic;
    using System.Xml.XPath;
    using Core.Logging;
    using NUnit.Framework;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.QueueManager.Contracts.Audit;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.IREM;
    using GalraNo.Interfaces.QueueManager.Contracts.Matching;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;

    using QueueManager.IREM.Edit;
    using QueueManager.Matching;

    using Rhino.Mocks;
    using Rhino.Mocks.Constraints;

    [TestFixture]
    public class TestMatchMedicationBL
    {
        [SetUp]
        public void SetUp()
        {
            // Fresh mocks are made before every test, so a constructor test that sets one field to
            // null does not affect the tests that follow.
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            this.updater = MockRepository.GenerateMock<IMessageUpdater>();
            this.medicationInput = MockRepository.GenerateMock<IMedicationInput>();
            this.auditor = MockRepository.GenerateMock<IAuditor>();
            this.user = MockRepository.GenerateMock<IUser>();

            // Repeat.Any lets the business layer read UserId any number of times, including not at
            // all, as in the constructor tests.
            this.user.Expect(u => u.UserId).Return("55").Repeat.Any();
        }

        #region Constructor Tests
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // Only this dependency is null and the rest are valid mocks, so the expected
            // ArgumentNullException can only come from this argument's check.
            this.logger = null;

            this.sut = new MatchMedicationBL(this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;

            this.sut = new MatchMedicationBL(this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Updater_Throws_Exception()
        {
            this.updater = null;

            this.sut = new MatchMedicationBL(this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            this.medicationInput = null;

            this.sut = new MatchMedicationBL(this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            this.auditor = null;

            this.sut = new MatchMedicationBL(this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;

            this.sut = new MatchMedicationBL(this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
        }
        #endregion

        #region MatchMedication
        [Test]
        public void Test_Match_Medication_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
        {
            var queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
            var targetMedication = this.GetMedication();
            var message = this.GetMessageRow();
            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, targetMedication);

            // A Cancelled input result should end MatchMedication before any queue row is loaded.
            this.medicationInput.Expect(i => i.GetMedicationInput()).Return(
                new MedicationInputResult { Type = MatchInputType.Cancelled }).Repeat.Any();

            // Repeat.Any allows zero calls, so this stub does not conflict with the
            // AssertWasNotCalled check at the end of this test.
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();

            //make sure queue row updated in repository
            this.repository.Expect(
                r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            this.sut = new MatchMedicationBL(
                this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
            // The queue id passed here is the same value as the QueueId of the row from
            // GetMessageRow.
            var result = this.sut.MatchMedication(queueIds[0], 0);

            // Cancelling is reported as Skip rather than Error.
            Assert.AreEqual(MatchChangeStatus.Skip, result.Status);

            //should be no comparison
            this.repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything));
        }

        [Test]
        public void Test_Match_Medication_Returns_Error_Result_When_Exception_Caught()
        {
            var queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
            var targetMedication = this.GetMedication();
            var message = this.GetMessageRow();
            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, targetMedication);

            this.medicationInput.Expect(i => i.GetMedicationInput()).Return(
                new MedicationInputResult { Type = MatchInputType.CorrectMedication, Input = targetMedication }).
                Repeat.Any();

            // The repository throws on the row lookup; the test passes only if MatchMedication
            // catches this and reports it in its result instead of letting it escape.
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Throw(new Exception());

            //make sure queue row updated in repository
            this.repository.Expect(
                r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            this.sut = new MatchMedicationBL(
                this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
            var result = this.sut.MatchMedication(queueIds[0], 0);

            Assert.AreEqual(MatchChangeStatus.Error, result.Status);
        }

        [Test]
        public void Test_Match_Medication()
        {
            var queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
            var targetMedication = this.GetMedication();
            var message = this.GetMessageRow();
            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, targetMedication);

            // This simulates the user choosing a replacement medication, which is the
            // GetMedication object.
            this.medicationInput.Expect(i => i.GetMedicationInput()).Return(
                new MedicationInputResult { Type = MatchInputType.CorrectMedication, Input = targetMedication }).
                Repeat.Any();

            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();

            //make sure queue row updated in repository
            this.repository.Expect(
                r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            this.sut = new MatchMedicationBL(
                this.logger, this.repository, this.updater, this.medicationInput, this.auditor, this.user);
            var result = this.sut.MatchMedication(queueIds[0], 0);

            Assert.AreEqual(MatchChangeStatus.Comparison, result.Status);

            // This shows that the row was loaded through the repository and not built some other
            // way.
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]), opt => opt.Repeat.AtLeastOnce());

            // The updater must receive the same message instance the repository returned.
            this.updater.AssertWasCalled(u => u.UpdateMessage(message), opt => opt.Repeat.AtLeastOnce());
            // This only checks that the update happened; the exact IRem argument is checked at the
            // end of the test.
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));

            this.auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
            // GetArgumentsForCallsMadeOn returns one argument array per call, so calls[0][0] is
            // the AuditEntry from the first Match call.
            var calls = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything));
            var audit = calls[0][0] as AuditEntry;
            // The audit stores the queue id in another form, so it is compared through its string
            // form against the id passed in.
            Assert.AreEqual(queueIds[0], audit.QueueId.ToString());
            // A medication correction is audited under the WrongMedicationOrWrongStrength match
            // type.
            Assert.AreEqual(MatchType.WrongMedicationOrWrongStrength.ToString(), audit.MatchType);
            // The message type, holding-tank reason, and person come straight from the loaded row,
            // with Comments used as the reason.
            Assert.AreEqual(message.Type, audit.MessageType);
            Assert.AreEqual(message.Comments, audit.HoldingTankReason);
            Assert.AreEqual(message.PersonId, audit.PersonId);

            calls = this.repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            // The second argument of UpdateRowAsHoldingTankModified is the rewritten IRem, which
            // must equal the one GetChangedIRem built from the same original.
            var rem = calls[0][1] as string;
            Assert.AreEqual(expectedIRem, rem);
        }
        #endregion

        #region Utility Methods
        private IMessageRow GetMessageRow()
        {
            // The QueueId matches queueIds[0] in the tests, so the audit's queue id can be
            // compared against it. Original and modified IREM start as identical medication
            // documents.
            return new MessageRowTestHelper
            {
                QueueId = "00000000-0000-0000-0000-000000000001",
                OriginalIREM = IRemXDocumentHelper.CreateMedicationIRem().ToString(),
                ModifiedIREM = IRemXDocumentHelper.CreateMedicationIRem().ToString(),
                Type = Purpose.Medication.ToString(),
                PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
                Comments = "I don't like it."
            };
        }

        /// <summary>
        /// This builds the expected result by applying the same change the business layer should
        /// make. It edits the medication at index 0 of the original IRem and returns the editor's
        /// resulting text.
        /// </summary>
        private string GetChangedIRem(string originalIRem, Medication medication)
        {
            var editorBl = new IRemEditorBL(originalIRem, this.logger);

            editorBl.ChangeMedication(0, medication);

            return editorBl.IRem;
        }

        private Medication GetMedication()
        {
            // This medication's fields differ from the sample IRem, so a change that was skipped
            // would show up as a mismatch in the final assertion.
            return new Medication
            {
                DrugName = "NewDrugName", 
                Index = "0", 
                NdcID = "ID1",
                Quantity = "5",
                SigText = "SigSig", 
                Unit = "Pll"
            };
        }
        #endregion

        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private IMessageUpdater updater;
        private IMedicationInput medicationInput;
        private IAuditor auditor;
        private IUser user;

        /// <summary>
        /// The system under test is built inside each test, after any field has been overridden.
        /// </summary>
        private MatchMedicationBL sut;
    }
}
