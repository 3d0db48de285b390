/*
 * NUnit tests, using Rhino Mocks, for MatchLocationBL: each of its six constructor dependencies
 * must be non-null, and MatchLocation must report Cancelled, Error or Updated. SetUp builds fresh
 * mocks before every test, so expectations never carry over between tests. Each MatchLocation test
 * stubs the location prompt and the repository, builds the object under test, and then calls
 * MatchLocation with a one-item queue id list. The success test also checks the repository read,
 * the message updater, the stored IRem text and the fields of the audit entry.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{

    using System;
    using System.Collections.Generic;

    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.QueueManager.Contracts.Audit;
    using GalraNo.Interfaces.QueueManager.Contracts.Core;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using GalraNo.Interfaces.QueueManager.Contracts.IREM;
    using GalraNo.Interfaces.QueueManager.Contracts.Matching;
    using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
    using GalraNo.Interfaces.QueueManager.Contracts.UI.Edit;
    using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
    using GalraNo.Interfaces.QueueManager.IREM.Edit;
    using GalraNo.Interfaces.QueueManager.Matching;

    using NUnit;
    using NUnit.Framework;

    using Purposes = GalraNo.Interfaces.Common.Purpose;

    using Rhino.Mocks;

    [TestFixture]
    public class TestMatchLocationBL
    {

	    #region Fields

	    /// <summary>
	    /// Mocks are regenerated in SetUp. The null-argument tests overwrite one field just before
	    /// construction, and SetUp puts it back for the next test.
	    /// </summary>
	    private ICoreLogger logger;
	    private IIntrfQueueRepository repository;
	    private IMessageUpdater updater;
	    private ILocationInput locationInput;
	    private IAuditor auditor;
	    private IUser user;

	    /// <summary>
	    /// Each test assigns this field itself, after its expectations are set, so the object is
	    /// built against mocks that are already configured.
	    /// </summary>
	    private MatchLocationBL sut;

	    #endregion

        #region Public Methods and Operators

        [SetUp]
	    public void SetUp()
	    {
            this.logger = MockRepository.GenerateMock<ICoreLogger>();
            this.repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
            this.updater = MockRepository.GenerateMock<IMessageUpdater>();
            this.locationInput = MockRepository.GenerateMock<ILocationInput>();
            this.auditor = MockRepository.GenerateMock<IAuditor>();
            this.user = MockRepository.GenerateMock<IUser>();
            // Repeat.Any lets UserId be read any number of times. The value "55" matches the 55
            // passed as the last argument in the UpdateRowAsHoldingTankModified expectations
            // below.
            this.user.Expect(u => u.UserId).Return("55").Repeat.Any();
        }

        /// <summary>
        /// Each of the six null tests passes only because the constructor throws
        /// ArgumentNullException for that one parameter. The other five arguments are valid mocks.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            this.logger = null;
            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            this.repository = null;
            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
        }


        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Updater_Throws_Exception()
        {
            this.updater = null;
            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
        }


        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            this.locationInput = null;
            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
        }


        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Auditor_Throws_Exception()
        {
            this.auditor = null;
            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
        }


        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_User_Throws_Exception()
        {
            this.user = null;
            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
        }


        [Test]
        public void Test_Match_Location_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
        {
            var queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
            var updatedLocation = new ExternalSystem("Name", "Id");
            var message = this.GetMessageRow();
            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, "NewId");
            
            // A Cancel result from the prompt must end the call with status Cancelled. The
            // repository setup that follows only supplies values in case they are asked for.
            this.locationInput
                .Expect(i => i.GetLocationInput())
                .Return(new LocationInputResult { Type = MatchInputType.Cancel })
                .Repeat.Any();
            
            this.repository
                 .Expect(r => r.GetQueueInterfaceRow(queueIds[0]))
                 .Return(message)
                 .Repeat.Any();

            this.repository
                .Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55))
                .Return(true);

            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
            
            var result = this.sut.MatchLocation(queueIds);
            
            Assert.AreEqual(MatchChangeStatus.Cancelled, result.Status);
        }


        [Test]
        public void Test_Match_Location_Returns_Error_Result_When_Exception_Caught()
        {
            var input = "NewId";
            var queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
            var updatedLocation = new ExternalSystem("Name", "Id");
            var message = this.GetMessageRow();
            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, input);

            this.locationInput
                .Expect(i => i.GetLocationInput())
                .Return(new LocationInputResult { Type = MatchInputType.MatchEntered, Input = input })
                .Repeat.Any();

            // Throw makes the first repository read fail, so this test passes only if
            // MatchLocation catches the exception and returns an Error status instead of
            // rethrowing it.
            this.repository
                 .Expect(r => r.GetQueueInterfaceRow(queueIds[0]))
                 .Throw(new Exception());

            this.repository
                .Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55))
                .Return(true);

            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
            var result = this.sut.MatchLocation(queueIds);

            Assert.AreEqual(MatchChangeStatus.Error, result.Status);
        }


        [Test]
        public void Test_Match_Location()
        {
            var input = "NewId";
            var queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
            var message = this.GetMessageRow();
            var expectedIRem = this.GetChangedIRem(message.OriginalIREM, input);

            // The prompt returns MatchEntered with "NewId", which is the same location id used to
            // build expectedIRem. The stored IRem can therefore be compared as an exact string.
            this.locationInput
                .Expect(i => i.GetLocationInput())
                .Return(new LocationInputResult { Type = MatchInputType.MatchEntered, Input = input })
                .Repeat.Any();

            this.repository
                 .Expect(r => r.GetQueueInterfaceRow(queueIds[0]))
                 .Return(message)
                 .Repeat.Any();

            this.repository
                .Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55))
                .Return(true);

            this.sut = new MatchLocationBL(this.logger, this.repository, this.updater, this.locationInput, this.auditor, this.user);
            var result = this.sut.MatchLocation(queueIds);

            Assert.AreEqual(MatchChangeStatus.Updated, result.Status);
            // AtLeastOnce tolerates repeated reads of the same row, because the stub above is set
            // with Repeat.Any.
            this.repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]), options => options.Repeat.AtLeastOnce());
            // The updater must receive the same row object that the repository returned, cast to
            // IMessage.
            this.updater.AssertWasCalled(u => u.UpdateMessage((IMessage)message), options => options.Repeat.AtLeastOnce());
            // The argument matchers accept any values here. The exact IRem is checked separately
            // from the recorded arguments further down.
            this.repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            this.auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
            // GetArgumentsForCallsMadeOn returns one argument array per recorded call. Here [0][0]
            // is the AuditEntry passed in the first Match call.
            var auditEntry = this.auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
            // QueueId is compared through ToString, so its text form must equal the queue id
            // string given to MatchLocation.
            Assert.AreEqual(queueIds[0], auditEntry.QueueId.ToString());
            // A location match is audited under the NoPatientMatch match type, stored as the
            // enum's name.
            Assert.AreEqual(MatchType.NoPatientMatch.ToString(), auditEntry.MatchType); 
            Assert.AreEqual(message.Type, auditEntry.MessageType);
            // The row's Comments text is expected to be copied into HoldingTankReason.
            Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
            Assert.AreEqual(message.PersonId, auditEntry.PersonId);
            // [0][1] selects the second argument of the first UpdateRowAsHoldingTankModified call,
            // which is the edited IRem string.
            var actaulIRem = this.repository.GetArgumentsForCallsMadeOn(x => x.UpdateRowAsHoldingTankModified(Arg<String>.Is.Anything, Arg<String>.Is.Anything, Arg<Int32>.Is.Anything))[0][1] as String;
            Assert.AreEqual(expectedIRem, actaulIRem);
        }


        #endregion


        #region Methods


        /// <summary>
        /// The QueueId equals the id used in every test, so the repository stubs keyed on
        /// queueIds[0] return this row. Type, PersonId and Comments are the values the audit
        /// assertions check.
        /// </summary>
        private IMessageRow GetMessageRow()
        {
            return new MessageRowTestHelper
            {
                QueueId = "00000000-0000-0000-0000-000000000001",
                OriginalIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
                ModifiedIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
                Type = Purposes.LaboratoryOrders.ToString(),
                PersonId = Guid.Parse("00000000-0000-9999-0000-000000000001"),
                Comments = "I don't like it."
            };
        }


        /// <summary>
        /// Builds the expected IRem by running IRemEditorBL.ChangeLocation on the original text,
        /// for example with locationId "NewId". The success test compares strings exactly, so
        /// MatchLocation must produce the same text as this editor output.
        /// </summary>
        private string GetChangedIRem(string originalIRem, string locationId)
        {
            var editorBL = new IRemEditorBL(originalIRem, this.logger);
            editorBL.ChangeLocation(locationId);
            // The IRem property is read only after ChangeLocation, so the returned text includes
            // the location change.
            return editorBL.IRem;
        }


        #endregion
    }
}
