/*
 * Unit tests for MatchAllergyBL, with NUnit and Rhino Mocks supplying every dependency. The
 * constructor must reject a null for each of its six dependencies. MatchAllergy first asks
 * IAllergyInput for an allergy. On Cancelled it returns without touching the repository, the
 * updater or the auditor. On Success it loads the queue row, passes it to IMessageUpdater, saves
 * the changed IREM through UpdateRowAsHoldingTankModified and records an AuditEntry. The expected
 * IREM is built separately with IRemEditorBL, so the string the sut saves can be compared against
 * it.
 */
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Matching;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
    [TestFixture]
    public class TestMatchAllergyBL
    {
        /// <summary>
        /// SetUp rebuilds all of these mocks before each test, so a test can null one of them or
        /// add expectations without affecting any other test.
        /// </summary>
        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private IMessageUpdater updater;
        private IAllergyInput allergyInput;
        private IAuditor auditor;
        private IUser user;
        private MatchAllergyBL sut;

        [SetUp]
        public void SetUp()
        {
            logger = MockRepository.GenerateMock<ICoreLogger>();
            repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            updater = MockRepository.GenerateMock<IMessageUpdater>();
            allergyInput = MockRepository.GenerateMock<IAllergyInput>();
            auditor = MockRepository.GenerateMock<IAuditor>();
            user = MockRepository.GenerateMock<IUser>();

            // UserId is a string here, while Test_Match_Allergy expects the int 55 at the
            // repository. The sut must therefore turn "55" into 55 for that expectation to match.
            // Repeat.Any lets the sut read the id any number of times.
            user.Expect(u => u.UserId).Return("55").Repeat.Any();
        }

        /// <summary>
        /// Each null-argument test replaces exactly one SetUp mock with null and passes only if the
        /// constructor throws ArgumentNullException, so sut is never assigned in these tests.
        /// </summary>
        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            logger = null;

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            repository = null;

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Message_Updater_Throws_Exception()
        {
            updater = null;

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Allergy_Input_Throws_Exception()
        {
            allergyInput = null;

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);
        }

        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            auditor = null;

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);
        }


        [Test]
        [ExpectedException(typeof(System.ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            user = null;

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);
        }

        [Test]
        public void Test_Match_Allergy_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
        {
            string queueId = "00000000-0000-0000-0000-000000000001";
            int messageVersion = 0;

            // A Cancelled input result carries no allergy, so this test needs no row or expected
            // IREM.
            allergyInput.Expect(a => a.GetAllergyInput()).Return(new AllergyInputResult { Type = MatchInputType.Cancelled });

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);

            MatchChangeResult result = sut.MatchAllergy(queueId, messageVersion);

            Assert.AreEqual(MatchChangeStatus.Cancelled, result.Status);

            // Together these four checks prove that cancellation returns before the row fetch, the
            // message update, the IREM write and the audit.
            repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(queueId));
            updater.AssertWasNotCalled(u => u.UpdateMessage(Arg<IMessage>.Is.Anything));
            repository.AssertWasNotCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            auditor.AssertWasNotCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
        }

        [Test]
        public void Test_Match_Allergy_Returns_Error_Result_When_Exception_Caught()
        {
            string queueId = "00000000-0000-0000-0000-000000000001";
            var allergy = new Allergy();
            int messageVersion = 0;
            var message = GetAllergyMessageRow();
            string expectedIRem = GetChangedIRem(message.OriginalIREM, allergy);

            allergyInput.Expect(a => a.GetAllergyInput()).Return(new AllergyInputResult { Type = MatchInputType.Success, Input = allergy });

            // A null row is the failure case here. The test has no ExpectedException, so
            // MatchAllergy must return an Error status rather than let an exception escape.
            repository.Expect(r => r.GetQueueInterfaceRow(queueId)).Return(null);

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);

            MatchChangeResult result = sut.MatchAllergy(queueId, messageVersion);

            Assert.AreEqual(MatchChangeStatus.Error, result.Status);
        }

        [Test]
        public void Test_Match_Allergy()
        {
            string queueId = "00000000-0000-0000-0000-000000000001";
            var allergy = new Allergy();
            int messageVersion = 0;
            var message = GetAllergyMessageRow();
            string expectedIRem = GetChangedIRem(message.OriginalIREM, allergy);

            allergyInput.Expect(a => a.GetAllergyInput()).Return(new AllergyInputResult { Type = MatchInputType.Success, Input = allergy });

            // The stubbed row carries the same QueueId as queueId, so the audit and repository
            // checks below line up with the row.
            repository.Expect(r => r.GetQueueInterfaceRow(queueId)).Return(message);

            // This expectation matches only this exact triple: the row's QueueId, the IREM
            // produced by GetChangedIRem, and user id 55. The true return value is what allows a
            // Success status.
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);

            MatchChangeResult result = sut.MatchAllergy(queueId, messageVersion);

            Assert.AreEqual(MatchChangeStatus.Success, result.Status);

            repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueId));
            // The updater must receive the very row object returned by the repository.
            updater.AssertWasCalled(u => u.UpdateMessage(message));
            repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per recorded call. [0][0] is
            // the first argument of the first Match call.
            var auditEntryParameter = auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            // The audit QueueId is not a string, so it is compared through ToString. The all-digit
            // GUID text makes casing irrelevant.
            Assert.AreEqual(queueId, auditEntryParameter.QueueId.ToString());
            // The audit stores the match type as the enum name, not as a value.
            Assert.AreEqual(MatchType.Allergies.ToString(), auditEntryParameter.MatchType);
            Assert.AreEqual(message.Type, auditEntryParameter.MessageType);
            Assert.AreEqual(message.Comments, auditEntryParameter.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntryParameter.PersonId);

            // Index [0][1] selects the second argument, which is the IREM text, of the first
            // UpdateRowAsHoldingTankModified call.
            var iremParameter =  repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything))[0][1] as string;
            Assert.AreEqual(expectedIRem, iremParameter);
        }
        
        [Test]
        public void Test_Match_Allergy_Returns_Error_When_Unable_To_Update_Repository()
        {
            string queueId = "00000000-0000-0000-0000-000000000001";
            var allergy = new Allergy();
            int messageVersion = 0;
            var message = GetAllergyMessageRow();
            string expectedIRem = GetChangedIRem(message.OriginalIREM, allergy);
            
            allergyInput.Expect(a => a.GetAllergyInput()).Return(new AllergyInputResult { Type = MatchInputType.Success, Input = allergy });

            repository.Expect(r => r.GetQueueInterfaceRow(queueId)).Return(message);

            // The repository returns false here although the row and the input are valid. That
            // refusal alone must turn the result into Error.
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(false);

            sut = new MatchAllergyBL(logger, repository, updater, allergyInput, auditor, user);

            MatchChangeResult result = sut.MatchAllergy(queueId, messageVersion);

            Assert.AreEqual(MatchChangeStatus.Error, result.Status);
        }

        /// <summary>
        /// OriginalIREM and ModifiedIREM are both built from CreateAllergyIRem. Type, PersonId and
        /// Comments are the values Test_Match_Allergy expects to find copied into the AuditEntry.
        /// </summary>
        private IMessageRow GetAllergyMessageRow()
        {
            return new MessageRowTestHelper
                       {
                           QueueId = "00000000-0000-0000-0000-000000000001",
                           OriginalIREM = IRemXDocumentHelper.CreateAllergyIRem().ToString(),
                           ModifiedIREM = IRemXDocumentHelper.CreateAllergyIRem().ToString(),
                           Type = Purpose.Allergies.ToString(),
                           PersonId = new System.Guid("00000000-0000-9999-0000-000000000001"),
                           Comments = "I don't like it.",
                       };
        }

        /// <summary>
        /// The expected IREM comes from running IRemEditorBL.ChangeAllergy with "0" on the original
        /// IREM, rather than from a hand-written literal. The saved string is then asserted equal
        /// to what this editor produces.
        /// </summary>
        private string GetChangedIRem(string originalIRem, Allergy allergy)
        {
            var iremEditor = new IRemEditorBL(originalIRem, logger);
            iremEditor.ChangeAllergy("0", allergy);
            return iremEditor.IRem;
        }
    }
}
