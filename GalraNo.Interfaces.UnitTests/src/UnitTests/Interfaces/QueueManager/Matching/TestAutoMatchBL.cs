/*
 * Unit tests for AutoMatchBL that replace all seven of its collaborators with Rhino Mocks dynamic
 * mocks and check what the subject calls and returns. SetUp makes fresh mocks before every test,
 * and each test builds the subject itself, either after nulling one dependency or after placing
 * its expectations. The match tests trace one path: fetch the queue row, update the message, ask
 * the matcher, look up provider and location by lab order number, write the edited IRem back to
 * the row and audit the match. Other tests cover constructor guards, the lab-only message filter,
 * a failed match and recovery after one message throws.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.QueueManager.Contracts.Audit;
    using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.IREM;
    using GalraNo.Interfaces.QueueManager.Contracts.LabResults;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.IREM.Edit;
    using GalraNo.Interfaces.QueueManager.Matching;
    
    [TestFixture]
    public class TestAutoMatchBL
    {
        /// <summary>
        /// NUnit reuses one fixture instance for all tests, so these fields are reassigned in SetUp
        /// to keep mocks and recorded calls from leaking between tests.
        /// </summary>
        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private IMessageUpdater updater;
        private IAuditor auditor;
        private IUser user;
        private ILabRepository labRepository;
        private ILabResultsAutoMatcher autoMatcher;
        /// <summary>
        /// Left unset by SetUp so each test can build the subject after it changes a dependency or
        /// sets expectations.
        /// </summary>
        private AutoMatchBL sut;

        #region SetUp

        [SetUp]
        public void SetUp()
        {
            logger = MockRepository.GenerateMock<ICoreLogger>();
            repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            updater = MockRepository.GenerateMock<IMessageUpdater>();
            auditor = MockRepository.GenerateMock<IAuditor>();
            user = MockRepository.GenerateMock<IUser>();
            labRepository = MockRepository.GenerateMock<ILabRepository>();
            autoMatcher = MockRepository.GenerateMock<ILabResultsAutoMatcher>();

            // Repeat.Any lets the subject read UserId any number of times. The match tests expect
            // the int 55 as the last argument of UpdateRowAsHoldingTankModified, which matches
            // this stubbed id.
            user.Expect(u => u.UserId).Return("55").Repeat.Any();
        }
        
        #endregion SetUp

        #region Exceptions
        
        /// <summary>
        /// Each guard test nulls exactly one dependency and passes the other six mocks from SetUp.
        /// The test passes only if the constructor throws ArgumentNullException for that one
        /// argument.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            this.logger = null;
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Updater_Throws_Exception()
        {
            this.updater = null;
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
        }        

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Lab_Repository_Throws_Exception()
        {
            this.labRepository = null;
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            this.auditor = null;
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auto_Matcher_Throws_Exception()
        {
            this.autoMatcher = null;
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
        }
        
        #endregion Exceptions

        #region Testing Begins

        [Test]
        public void Test_Get_Valid_Message_List()
        {
            // No expectations are set here. The filter's result for each list depends only on the
            // kind of message passed in.
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);

            var messageList = new List<IMessage>()
            {
                MessageTestHelper.GetLabMessageWithIRem(),
                MessageTestHelper.GetLabMessageWithIRem()
            };

            // Two lab messages with an IRem are both kept, while the medication and allergy lists
            // below each yield nothing.
            Assert.AreEqual(this.sut.GetValidMessageList(messageList).Count, 2);

            messageList = new List<IMessage>()
            {
                MessageTestHelper.GetMedicationMessageWithIRem()
            };

            Assert.AreEqual(this.sut.GetValidMessageList(messageList).Count, 0);

            messageList = new List<IMessage>()
            {
                MessageTestHelper.GetAllergyMessageWithIRem()
            };

            Assert.AreEqual(this.sut.GetValidMessageList(messageList).Count, 0);
        }
        #endregion Testing Begins

        #region Matching

        /// <summary>
        /// Happy path for one lab-order message, checking the returned result, every collaborator
        /// call, the audit entry's contents and the arguments of the row update.
        /// </summary>
        [Test]
        public void Test_Auto_Match()
        {
            var message = this.GetMessageRow();

            var messageList = new List<IMessage> { message };
            var orderPatient = GetOrderPatient();
            var orderProvider = this.GetOrderProvider();
            var orderLocationId = this.GetLocationId();

            // The expected IRem is built separately by running IRemEditorBL.LabAutoMatch on the
            // same original IRem with the same patient, provider and location. The test therefore
            // checks that the subject produces the identical edited text.
            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, orderPatient, orderProvider, orderLocationId);

            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, new Guid(orderPatient.PersonId), 55)).Return(true);
            // The matcher mock ignores its inputs and always reports level "1" with the order
            // patient. The subject therefore takes the matched branch no matter what demographics
            // it sends.
            autoMatcher.Expect(a => a.AutoMatch(Arg<string>.Is.Anything, Arg<Demographics>.Is.Anything)).Return(new AutoMatchResult("1", orderPatient));
            // These lookups answer only for the order number "OrderNumber1". Any other number
            // would get the dynamic mock's default of null.
            this.labRepository.Expect(l => l.GetProviderForLabOrderNumber("OrderNumber1")).Return(orderProvider);
            this.labRepository.Expect(l => l.GetLocationIdForLabOrderNumber("OrderNumber1")).Return(orderLocationId);

            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
            var result = this.sut.AutoMatch(messageList);

            // One matched message gives one result, carrying the matcher's level and the message's
            // queue id.
            Assert.AreEqual(1, result.Count);
            Assert.AreEqual("1", result[0].AutoMatchLevel);
            Assert.AreEqual(message.QueueId, result[0].QueueId);
            
            repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            updater.AssertWasCalled(u => u.UpdateMessage(message));
            repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<String>.Is.Anything, Arg<String>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));
            auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            // Finally, check audit logging sent in the proper audit object.
            var auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;

            // The entry's QueueId is compared through ToString. For example, a Guid built from
            // "00000000-0000-0000-0000-000000000001" prints back the same text, since it has no
            // letters whose case could differ.
            Assert.AreEqual(message.QueueId, auditEntry.QueueId.ToString());
            Assert.AreEqual(MatchType.AutoMatch.ToString(), auditEntry.MatchType);
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);

            // Also confirm that matching to the repository worked properly.
            var updateArgs = this.repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<String>.Is.Anything, Arg<String>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything))[0];
            Assert.AreEqual(message.QueueId, updateArgs[0]);
            Assert.AreEqual(expectedIRem, updateArgs[1] as string);
            // The Guid written to the row is expected to be the message row's PersonId, not the
            // matched patient's id.
            Assert.AreEqual(message.PersonId, updateArgs[2]);
            Assert.AreEqual(55, updateArgs[3]);
        }

        /// <summary>
        /// An empty level with blank demographics means no match. Nothing is returned, the row is
        /// not updated and no audit is written, yet UpdateMessage is still expected to run.
        /// </summary>
        [Test]
        public void Test_Auto_Match_Returns_When_Auto_Match_Fails()
        {
            var message = this.GetMessageRow();

            var messageList = new List<IMessage> { message };

            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            autoMatcher.Expect(a => a.AutoMatch(Arg<String>.Is.Anything, Arg<Demographics>.Is.Anything)).Return(new AutoMatchResult(string.Empty, new Demographics())); 
            
            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
            var result = this.sut.AutoMatch(messageList);

            Assert.AreEqual(0, result.Count);

            repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId));
            updater.AssertWasCalled(u => u.UpdateMessage(Arg<IMessage>.Is.Anything));
            repository.AssertWasNotCalled(r => r.UpdateRowAsHoldingTankModified(Arg<String>.Is.Anything, Arg<String>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));
            auditor.AssertWasNotCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
        }
        
        /// <summary>
        /// The list holds the same message twice. The first fetch throws once, and Repeat.Once then
        /// lets the second expectation answer later calls with the message. A single result shows
        /// the loop caught the failure and went on to the second entry.
        /// </summary>
        [Test]
        public void Test_Auto_Match_Handles_Exception_And_Continues_Matching()
        {
            var message = this.GetMessageRow();

            var messageList = new List<IMessage> { message, message };
            var orderPatient = GetOrderPatient();
            var orderProvider = this.GetOrderProvider();
            var orderLocationId = this.GetLocationId();

            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, orderPatient, orderProvider, orderLocationId);

            // Rhino Mocks consumes expectations in the order they are set. This one must therefore
            // come before the returning expectation on the next line, or the throw would never
            // fire.
            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Throw(new Exception()).Repeat.Once();
            repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
            repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, new Guid(orderPatient.PersonId), 55)).Return(true);

            autoMatcher.Expect(a => a.AutoMatch(Arg<String>.Is.Anything, Arg<Demographics>.Is.Anything)).Return(new AutoMatchResult("1", orderPatient));
            this.labRepository.Expect(l => l.GetProviderForLabOrderNumber("OrderNumber1")).Return(orderProvider);
            this.labRepository.Expect(l => l.GetLocationIdForLabOrderNumber("OrderNumber1")).Return(orderLocationId);

            this.sut = new AutoMatchBL(this.logger, this.updater, this.repository, this.labRepository, this.auditor, this.user, this.autoMatcher);
            var result = this.sut.AutoMatch(messageList);

            Assert.AreEqual(1, result.Count);
            Assert.AreEqual("1", result[0].AutoMatchLevel);
            Assert.AreEqual(message.QueueId, result[0].QueueId);

            // AtLeastOnce is used because both list entries trigger a fetch, while only the second
            // one reaches the later steps.
            repository.AssertWasCalled(r => r.GetQueueInterfaceRow(message.QueueId), options => options.Repeat.AtLeastOnce());
            updater.AssertWasCalled(u => u.UpdateMessage(message), options => options.Repeat.AtLeastOnce());
            repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<String>.Is.Anything, Arg<String>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));
            auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            // Finally, check audit logging sent in the proper audit object.
            var auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;

            Assert.AreEqual(message.QueueId, auditEntry.QueueId.ToString());
            Assert.AreEqual(MatchType.AutoMatch.ToString(), auditEntry.MatchType);
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);

            // Also confirm that matching to the repository worked properly.
            var updateArgs = this.repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<String>.Is.Anything, Arg<String>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything))[0];
            Assert.AreEqual(message.QueueId, updateArgs[0]);
            Assert.AreEqual(expectedIRem, updateArgs[1] as string);
            Assert.AreEqual(message.PersonId, updateArgs[2]);
            Assert.AreEqual(55, updateArgs[3]);
        }

        #endregion Matching

        #region Helper Methods

        /// <summary>
        /// Builds the queue row shared by the match tests. Its Comments become the audit's
        /// HoldingTankReason, and its PersonId is given a pattern distinct from the patient's
        /// Guid.Empty so the two cannot be mistaken for each other.
        /// </summary>
        private IMessageRow GetMessageRow()
        {
            return new MessageRowTestHelper()
            {
                QueueId = "00000000-0000-0000-0000-000000000001",
                OriginalIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
                ModifiedIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
                Type = Purpose.OrderLab.ToString(),
                PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
                Comments = "I don't like it."
            };
        }

        /// <summary>
        /// Reads IRem only after LabAutoMatch has run, so the returned string holds the editor's
        /// changes to the original IRem.
        /// </summary>
        private string GetChangedIRem(string originalIRem, Demographics orderPatient, Provider orderProvider, string orderLocationId)
        {
            var iRemEditorBl = new IRemEditorBL(originalIRem, this.logger);
            iRemEditorBl.LabAutoMatch(orderPatient, orderProvider, orderLocationId);
            return iRemEditorBl.IRem;
        }

        /// <summary>
        /// PersonId holds Guid.Empty as text, because the update expectations parse it with new
        /// Guid. A value that is not in GUID format would throw FormatException there.
        /// </summary>
        private Demographics GetOrderPatient()
        {
            var patient = new Demographics();
            patient.PersonId = Guid.Empty.ToString();
            patient.DOB = "12021980";
            patient.FirstName = "Jordan";
            patient.MiddleName = "Lee";
            patient.LastName = "Sampleton";
            patient.Sex = "Male";
            patient.SSN = "111223333";
            patient.PersonNumber = "5";

            return patient;
        }

        /// <summary>
        /// Fixed provider returned for "OrderNumber1". It is passed both to the lab repository mock
        /// and to the expected IRem, so both sides see the same values.
        /// </summary>
        private Provider GetOrderProvider()
        {
            return new Provider()
                       {
                           FirstName = "Alex",
                           LastName = "Quinnby",
                           MiddleName = "Morgan",
                           ProviderId = "151",
                           LabIndex = 0
                       };
        }

        /// <summary>
        /// Fixed location id, returned by the lab repository mock and also used to build the
        /// expected IRem.
        /// </summary>
        private string GetLocationId()
        {
            return "58954886";
        }

        #endregion Helper Methods
    }
}
