/*
 * Unit tests for MatchPersonBL that replace its nine collaborators with Rhino Mocks doubles and
 * check how MatchPerson reacts to each user choice. The constructor tests null out one dependency
 * at a time and expect ArgumentNullException. The MatchPerson tests each set expectations for the
 * person prompt, the queue row lookup, the conflict detector and prompt, and the lab lookups, then
 * call MatchPerson with a single queue id. They assert the returned status, which repository,
 * updater and auditor calls happened, and the exact arguments recorded on them. Expected IREM text
 * is produced by running the real IRemEditorBL over the same helper-built message, so the
 * comparison follows whatever that editor writes.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
    using System;
    using System.Collections.Generic;
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.QueueManager.Contracts.Audit;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.IREM;
    using GalraNo.Interfaces.QueueManager.Contracts.Matching;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.UI;
    using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
    using GalraNo.Interfaces.QueueManager.IREM.Edit;
    using GalraNo.Interfaces.QueueManager.Matching;

    using NUnit.Framework;
    using Rhino.Mocks;

    /// <summary>
    /// No test calls VerifyAllExpectations, so the Expect calls in this fixture act as stubs that
    /// supply return values; an expectation that is never met does not fail a test, and only the
    /// AssertWasCalled, AssertWasNotCalled and Assert checks decide the outcome.
    /// </summary>
    [TestFixture]
    public class TestMatchPersonBL
    {
        #region Fields

        /// <summary>
        /// Every mock field is replaced in SetUp before each test, so return values configured in
        /// one test never leak into another.
        /// </summary>
        private ICoreLogger logger;
        private IIntrfQueueRepository repository;
        private IMessageUpdater updater;
        private IPersonInput personInput;
        private IAuditor auditor;
        private IUser user;
        private ILabRepository labRepository;
        private ILabDemographicsConflictDetector conflictDetector;
        private ILabDemographicsConflictInput conflictInput;
        /// <summary>
        /// Built inside each test rather than in SetUp, so a test can first null a dependency or
        /// set its expectations on the mocks before the constructor sees them.
        /// </summary>
        private MatchPersonBL sut;

        #endregion

        [SetUp]
        public void SetUp()
        {
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            this.updater = MockRepository.GenerateMock<IMessageUpdater>();
            this.personInput = MockRepository.GenerateMock<IPersonInput>();
            this.auditor = MockRepository.GenerateMock<IAuditor>();
            this.user = MockRepository.GenerateMock<IUser>();
            this.labRepository = MockRepository.GenerateMock<ILabRepository>();
            this.conflictDetector = MockRepository.GenerateMock<ILabDemographicsConflictDetector>();
            this.conflictInput = MockRepository.GenerateMock<ILabDemographicsConflictInput>();

            // The user id is the string "55", and the update tests later expect the integer 55 as
            // the performed-by argument, so the two values have to stay in step if either is
            // changed.
            this.user.Expect(u => u.UserId).Return("55").Repeat.Any();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // With the logger nulled, construction alone must throw; the ExpectedException
            // attribute is the assertion, so no Act or Assert step follows. The next eight tests
            // repeat this for each remaining constructor argument.
            this.logger = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            // Same pattern with the queue repository as the null argument; every other argument is
            // a live mock from SetUp.
            this.repository = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Updater_Throws_Exception()
        {
            this.updater = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }
        
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            this.personInput = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            this.auditor = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Lab_Repository_Throws_Exception()
        {
            this.labRepository = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Conflict_Detector_Throws_Exception()
        {
            this.conflictDetector = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Conflict_Input_Throws_Exception()
        {
            // Conflict input is the ninth and last constructor argument, so with this test every
            // parameter has its own null check covered.
            this.conflictInput = null;
            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);
        }

        [Test]
        public void Test_Match_Person_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            IMessageRow message = this.GetMessageRow();
            // This IREM text only feeds the three-argument update expectation, which this test
            // never asserts on.
            string expectedIRem = this.GetChangedIRem(message.OriginalIREM, person);

            // A Cancel input type from the person prompt must end MatchPerson before it does any
            // further work.
            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.Cancel }).Repeat.Any();
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            // This is the three-argument overload of UpdateRowAsHoldingTankModified; the later
            // tests assert on a separate four-argument overload that also carries a Guid.
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.Cancel, result.Status);
            // Arg<string>.Is.Anything means no queue row may be read for any id, which proves the
            // cancel check runs before the row lookup.
            this.repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything));
        }

        [Test]
        public void Test_Match_Person_Returns_Error_Result_When_Exception_Caught()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            IMessageRow message = this.GetMessageRow();
            string expectedIRem = this.GetChangedIRem(message.OriginalIREM, person);

            // Unlike the cancel test, the prompt returns a real person so that MatchPerson gets as
            // far as reading the queue row.
            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.MatchPerson, Input = person }).Repeat.Any();
            // The row lookup throws a plain Exception; the test passes only if MatchPerson catches
            // it and reports an Error status instead of letting it escape.
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Throw(new Exception());
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.Error, result.Status);
        }

        [Test]
        public void Test_Match_Person_Cancels_When_Demographic_Conflict_Found_And_Action_Is_Cancel()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            IMessageRow message = this.GetMessageRow();
            // The single message row is wrapped in a list because DetectConflicts is set up with a
            // list of messages, while DetectConflict in the lab tests takes one message.
            List<IMessage> messageList = new List<IMessage>() { message };
            string expectedIRem = this.GetChangedIRem(message.OriginalIREM, person);

            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.MatchPerson, Input = person }).Repeat.Any();
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            // A conflict is reported, so the outcome depends on the action the conflict prompt
            // returns on the next line.
            this.conflictDetector.Expect(c => c.DetectConflicts(person, messageList)).Return(true);
            // Choosing Cancel at the conflict prompt must give a Cancel status.
            this.conflictInput.Expect(c => c.GetActionToTake()).Return(LabDemographicsConflictAction.Cancel);
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.Cancel, result.Status);
            // The four-argument update is what records the matched person on the row, so checking
            // it was never called shows that a cancelled conflict leaves the row unmodified.
            this.repository.AssertWasNotCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));
        }

        [Test]
        public void Test_Match_Person_Returns_When_Demographic_Conflict_Found_And_Action_Is_Match_Lab_Order()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            IMessageRow message = this.GetMessageRow();
            List<IMessage> messageList = new List<IMessage>() { message };
            string expectedIRem = this.GetChangedIRem(message.OriginalIREM, person);

            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.MatchPerson, Input = person }).Repeat.Any();
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            this.conflictDetector.Expect(c => c.DetectConflicts(person, messageList)).Return(true);
            // MatchLabOrderWithConflict on the prompt maps to the MatchLabOrder status, and, as
            // the assert after it checks, the four-argument update is skipped just as it is for
            // Cancel.
            this.conflictInput.Expect(c => c.GetActionToTake()).Return(LabDemographicsConflictAction.MatchLabOrderWithConflict);
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.MatchLabOrder, result.Status);
            this.repository.AssertWasNotCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));
        }

        [Test]
        public void Test_Match_Person_When_Demographic_Conflict_Found_And_Action_Is_Match_Person()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            IMessageRow message = this.GetMessageRow();
            List<IMessage> messageList = new List<IMessage>() { message };
            string expectedIRem = this.GetChangedIRem(message.OriginalIREM, person);

            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.MatchPerson, Input = person }).Repeat.Any();
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            this.conflictDetector.Expect(c => c.DetectConflicts(person, messageList)).Return(true);
            this.conflictInput.Expect(c => c.GetActionToTake()).Return(LabDemographicsConflictAction.MatchPerson);
            // Choosing MatchPerson at the conflict prompt makes the flow continue as if there were
            // no conflict, which is why this test's assertions repeat those of the no-conflict
            // test.
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, new Guid(person.PersonId), 55)).Return(true);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.MatchPerson, result.Status);

            // The lab order matching still occurs.
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]));
            // The updater must receive the same message instance that the repository returned.
            this.updater.AssertWasCalled(u => u.UpdateMessage(message));

            // We didn't cancel the process so do the last step that draws this part to a close.
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));

            // Because we didn't cancel out the home page was changed therefore we audit the change.
            this.auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            // GetArgumentsForCallsMadeOn returns one argument array per recorded call; [0][0] is
            // the first argument of the first Match call, which is the AuditEntry.
            AuditEntry auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            // The audit entry holds the queue id as a value whose ToString must reproduce the
            // requested id string exactly.
            Assert.AreEqual(queueIds[0], auditEntry.QueueId.ToString());
            // The match type is stored as the enum member's name string, so renaming the
            // HollywoodMatch member changes what is audited.
            Assert.AreEqual(MatchType.HollywoodMatch.ToString(), auditEntry.MatchType);
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            // The message's Comments text is what ends up as the audit entry's holding tank
            // reason.
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            // The audited person id is the message row's own PersonId, not the id of the person
            // chosen at the prompt.
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);

            // Arguments of the first four-argument update call, in order: queue id, new IREM text,
            // demographics id as Guid, and performing user as int.
            object[] dbArgs = this.repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything))[0];
            string queueId = dbArgs[0] as string;
            string remContent = dbArgs[1] as string;
            object demographicsId = dbArgs[2];
            // Both values stay boxed; AreEqual against the literal 55 succeeds only because the
            // argument is declared int, so a boxed long or a string would fail.
            object actionPerformedBy = dbArgs[3];

            Assert.AreEqual(queueIds[0], queueId);
            // Matches only if MatchPerson edits the IREM in the same way that GetChangedIRem does
            // through IRemEditorBL.ChangePerson.
            Assert.AreEqual(expectedIRem, remContent);
            // The person id is compared as a string, which works because GetPerson builds it with
            // Guid.ToString and the Guid's default format round-trips it.
            Assert.AreEqual(person.PersonId, demographicsId.ToString());
            Assert.AreEqual(55, actionPerformedBy);
        }

        [Test]
        public void Test_Match_Person_With_No_Conflicts()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            IMessageRow message = this.GetMessageRow();
            List<IMessage> messageList = new List<IMessage>() { message };
            string expectedIRem = this.GetChangedIRem(message.OriginalIREM, person);

            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.MatchPerson, Input = person }).Repeat.Any();
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            // With no conflicts detected, the conflict prompt is never set up, and the flow must
            // still reach the row update and the audit.
            this.conflictDetector.Expect(c => c.DetectConflicts(person, messageList)).Return(false);
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, new Guid(person.PersonId), 55)).Return(true);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.MatchPerson, result.Status);

            // The lab order matching still occurs.
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]));
            this.updater.AssertWasCalled(u => u.UpdateMessage(message));

            // We didn't cancel the process so do the last step that draws this part to a close.
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));

            // Because we didn't cancel out the home page was changed therefore we audit the change.
            this.auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            AuditEntry auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            Assert.AreEqual(queueIds[0], auditEntry.QueueId.ToString());
            Assert.AreEqual(MatchType.HollywoodMatch.ToString(), auditEntry.MatchType);
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);

            object[] dbArgs = this.repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything))[0];
            string queueId = dbArgs[0] as string;
            string remContent = dbArgs[1] as string;
            object demographicsId = dbArgs[2];
            object actionPerformedBy = dbArgs[3];

            Assert.AreEqual(queueIds[0], queueId);
            Assert.AreEqual(expectedIRem, remContent);
            Assert.AreEqual(person.PersonId, demographicsId.ToString());
            Assert.AreEqual(55, actionPerformedBy);
        }

        [Test]
        public void Test_Match_Person_For_Lab_Message_With_Conflicts()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            // The lab row differs from the medication row only in its IREM content and in its
            // Type, which is set to LaboratoryResults.
            IMessageRow message = this.GetLabMessageRow();
            List<IMessage> messageList = new List<IMessage>() { message };
            // For a lab message that has a conflict, the expected IREM comes from
            // ChangePersonAndClearPlacerOrderNumbers rather than from a plain person change.
            string expectedIRem = this.GetChangedIRemForLabWithConflicts(message.OriginalIREM, person);

            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.MatchPerson, Input = person }).Repeat.Any();
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            this.conflictDetector.Expect(c => c.DetectConflicts(person, messageList)).Return(true);
            // The per-message DetectConflict check returns true, so no lab order lookups are set
            // up; the placer order numbers are cleared instead of being refilled.
            this.conflictDetector.Expect(c => c.DetectConflict(person, messageList[0])).Return(true);
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, new Guid(person.PersonId), 55)).Return(true);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.MatchPerson, result.Status);

            // The lab order matching still occurs.
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]));
            this.updater.AssertWasCalled(u => u.UpdateMessage(message));

            // We didn't cancel the process so do the last step that draws this part to a close.
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));

            // Because we didn't cancel out the home page was changed therefore we audit the change.
            this.auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            AuditEntry auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            Assert.AreEqual(queueIds[0], auditEntry.QueueId.ToString());
            Assert.AreEqual(MatchType.HollywoodMatch.ToString(), auditEntry.MatchType);
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);

            object[] dbArgs = this.repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything))[0];
            string queueId = dbArgs[0] as string;
            string remContent = dbArgs[1] as string;
            object demographicsId = dbArgs[2];
            object actionPerformedBy = dbArgs[3];

            Assert.AreEqual(queueIds[0], queueId);
            Assert.AreEqual(expectedIRem, remContent);
            Assert.AreEqual(person.PersonId, demographicsId.ToString());
            Assert.AreEqual(55, actionPerformedBy);
        }

        [Test]
        public void Test_Match_Person_For_Lab_Message_With_No_Conflicts()
        {
            // Arrange
            List<string> queueIds = new List<string>() { "00000000-0000-0000-0000-000000000001" };
            Demographics person = this.GetPerson();
            IMessageRow message = this.GetLabMessageRow();
            List<IMessage> messageList = new List<IMessage>() { message };
            // Provider, location, placer order number and encounter id are the values the lab
            // repository returns below; they must match what is written into the expected IREM.
            Provider provider = new Provider { FirstName = "Alan", LastName = "Sample", MiddleName = "Tobias", ProviderId = "151" };
            string locationId = "9965863";
            string placerOrderNumber = "654987";
            string encounterId = "1234568";
            // Unlike the other tests, the expected text starts from ModifiedIREM, with the person
            // changed first and lab order index 0 then rewritten using "OrderNumber1".
            string expectedIRem = this.GetChangedIRemForLabWithNoConflicts(message.ModifiedIREM, "OrderNumber1", placerOrderNumber, person, provider, locationId, encounterId);

            this.personInput.Expect(i => i.GetPersonInput()).Return(new PersonInputResult { Type = MatchInputType.MatchPerson, Input = person }).Repeat.Any();
            this.repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(message).Repeat.Any();
            // The collection-level check still reports a conflict, but the per-message check on
            // the next line reports none, so this row takes the lab order lookup path.
            this.conflictDetector.Expect(c => c.DetectConflicts(person, messageList)).Return(true);
            this.conflictDetector.Expect(c => c.DetectConflict(person, messageList[0])).Return(false);
            this.repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, new Guid(person.PersonId), 55)).Return(true);
            // Each lookup is keyed on "OrderNumber1", so MatchPerson must pass that order number
            // from the message's first lab order to all four repository calls.
            this.labRepository.Expect(l => l.GetProviderForLabOrderNumber("OrderNumber1")).Return(provider);
            this.labRepository.Expect(l => l.GetLocationIdForLabOrderNumber("OrderNumber1")).Return(locationId);
            this.labRepository.Expect(l => l.GetPlacerOrderNumberForLabOrderNumber("OrderNumber1")).Return(placerOrderNumber);
            this.labRepository.Expect(l => l.GetEncounterIdForLabOrderNumber("OrderNumber1")).Return(encounterId);

            this.sut = new MatchPersonBL(this.logger, this.repository, this.updater, this.personInput, this.auditor, this.user, this.labRepository, this.conflictDetector, this.conflictInput);

            // Act
            MatchChangeResult result = this.sut.MatchPerson(queueIds);

            // Assert
            Assert.AreEqual(MatchChangeStatus.MatchPerson, result.Status);

            // The lab order matching still occurs.
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]));
            this.updater.AssertWasCalled(u => u.UpdateMessage(message));

            // We didn't cancel the process so do the last step that draws this part to a close.
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));

            // Because we didn't cancel out the home page was changed therefore we audit the change.
            this.auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

            AuditEntry auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            Assert.AreEqual(queueIds[0], auditEntry.QueueId.ToString());
            Assert.AreEqual(MatchType.HollywoodMatch.ToString(), auditEntry.MatchType);
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);

            object[] dbArgs = this.repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<Guid>.Is.Anything, Arg<int>.Is.Anything))[0];
            string queueId = dbArgs[0] as string;
            string remContent = dbArgs[1] as string;
            object demographicsId = dbArgs[2];
            object actionPerformedBy = dbArgs[3];

            Assert.AreEqual(queueIds[0], queueId);
            Assert.AreEqual(expectedIRem, remContent);
            Assert.AreEqual(person.PersonId, demographicsId.ToString());
            Assert.AreEqual(55, actionPerformedBy);
        }

        #region Private methods

        /// <summary>
        /// Builds a medication administration row whose QueueId equals the id the tests request, so
        /// the audit and update assertions can compare against queueIds[0].
        /// </summary>
        private IMessageRow GetMessageRow()
        {
            // OriginalIREM and ModifiedIREM come from two separate calls to the same helper.
            MessageRowTestHelper message = new MessageRowTestHelper
            {
                QueueId = "00000000-0000-0000-0000-000000000001",
                OriginalIREM = IRemXDocumentHelper.CreateMedicationIRem().ToString(),
                ModifiedIREM = IRemXDocumentHelper.CreateMedicationIRem().ToString(),
                Type = Purpose.MedicationAdministrationRecord.ToString(),
                PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
                Comments = "I don't like it."
            };

            return message;
        }

        private IMessageRow GetLabMessageRow()
        {
            // Same shape as GetMessageRow, but with the lab order IREM and the LaboratoryResults
            // purpose, so MatchPerson goes down its lab-specific path.
            MessageRowTestHelper message = new MessageRowTestHelper
            {
                QueueId = "00000000-0000-0000-0000-000000000001",
                OriginalIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
                ModifiedIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
                Type = Purpose.LaboratoryResults.ToString(),
                PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
                Comments = "I don't like it."
            };

            return message;
        }

        /// <summary>
        /// Runs the real IRemEditorBL with the fixture's mock logger to produce the expected text,
        /// so the tests check that MatchPerson applies the same edit.
        /// </summary>
        private string GetChangedIRem(string originalIRem, Demographics person)
        {
            IRemEditorBL remEditor = new IRemEditorBL(originalIRem, this.logger);
            remEditor.ChangePerson(person);
            return remEditor.IRem;
        }

        /// <summary>
        /// Expected output for a lab row with a conflict, where the person is swapped and placer
        /// order numbers are cleared in one editor call.
        /// </summary>
        private string GetChangedIRemForLabWithConflicts(string originalIRem, Demographics person)
        {
            IRemEditorBL remEditor = new IRemEditorBL(originalIRem, this.logger);
            remEditor.ChangePersonAndClearPlacerOrderNumbers(person);
            return remEditor.IRem;
        }

        /// <summary>
        /// The person is changed before lab order 0 is rewritten with the looked-up provider,
        /// location, placer number and encounter; the order matches what MatchPerson is expected to
        /// produce.
        /// </summary>
        private string GetChangedIRemForLabWithNoConflicts(string originalIRem, string orderNumber, string placerOrderNumber, Demographics person, Provider provider, string locationId, string encounterId)
        {
            IRemEditorBL remEditor = new IRemEditorBL(originalIRem, this.logger);
            remEditor.ChangePerson(person);
            remEditor.ChangeLabOrder(0, orderNumber, placerOrderNumber, person, provider, locationId, encounterId);
            return remEditor.IRem;
        }

        /// <summary>
        /// Fixed demographics used as the prompt's answer; PersonId must be a parseable Guid string
        /// because several tests pass it to new Guid(...).
        /// </summary>
        private Demographics GetPerson()
        {
            Demographics person = new Demographics
            {
                PersonId = Guid.Empty.ToString(),
                DOB = "12021980",
                FirstName = "Hollywood",
                MiddleName = "Max",
                LastName = "Testperson",
                Sex = "Male",
                SSN = "111223333",
                PersonNumber = "5"
            };

            return person;
        }

        #endregion
    }
}
