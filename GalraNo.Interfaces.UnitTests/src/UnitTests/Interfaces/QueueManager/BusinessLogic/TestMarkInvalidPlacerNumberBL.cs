using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Core;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    [TestFixture]
    public class TestMarkInvalidPlacerNumberBL
    {
		/// <summary>
		/// Every field is reassigned in SetUp, so no mock expectations or selected messages carry
		/// over from one test to the next.
		/// </summary>
		private MarkInvalidPlacerNumberBL sut;
		private ICoreLogger logger;
		private IIntrfQueueRepository repository;
		private IMessageUpdater messageUpdater;
		private IAuditor auditor;
		private UserTestHelper user;
		private List<IMessage> selection;

	    [SetUp]
	    public void SetUp()
	    {
			logger = MockRepository.GenerateMock<ICoreLogger>();
		    repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
		    messageUpdater = MockRepository.GenerateMock<IMessageUpdater>();
		    auditor = MockRepository.GenerateMock<IAuditor>();
		    // The marking tests expect the integer 33 as the third argument of
		    // UpdateRowAsHoldingTankModified, so this string id is what they trace through.
		    user = new UserTestHelper("33");
		    selection = new List<IMessage>();
	    }

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Logger_Throws_Exception()
		{
			// No method is called after construction, so the constructor itself must throw
			// ArgumentNullException for the test to pass.
			logger = null;
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
		}
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Repository_Throws_Exception()
		{
			repository = null;
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
		}
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Updater_Throws_Exception()
		{
			messageUpdater = null;
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
		}
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Auditor_Throws_Exception()
		{
			auditor = null;
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
		}
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_User_Throws_Exception()
		{
			user = null;
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
		}



		[Test]
		public void Test_Get_Holding_Tank_Lab_Messages_Excludes_Incorrect_Messages()
		{
			// Two messages have the right purpose but a state other than HoldingTankManual, and
			// one has that state but a different purpose; none may lead to UpdateMessage.
			selection.Add(MessageTestHelper.GetMessage(Purpose.ProbableAuthor, QueueEntryState.State.IncomingInProgress));
			selection.Add(MessageTestHelper.GetMessage(Purpose.ProbableAuthor, QueueEntryState.State.AuthorAssignedInProgress));
			selection.Add(MessageTestHelper.GetMessage(Purpose.ORUResultsUnsolicited, QueueEntryState.State.HoldingTankManual));
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
			sut.MarkInvalidPlacerNumbers(selection);
			messageUpdater.AssertWasNotCalled(u => u.UpdateMessage(Arg<IMessage>.Is.Anything));
		}

		[Test]
		public void Test_Get_Holding_Tank_Lab_Messages_Includes_Correct_Messages()
		{
			// Rhino Mocks matches this expectation only for a call with a null id, and returns a
			// mock row for it.
			repository.Expect(r => r.GetQueueInterfaceRow(null)).Return(MockRepository.GenerateMock<IMessageRow>());
			selection.Add(MessageTestHelper.GetMessage(Purpose.ProbableAuthor, QueueEntryState.State.HoldingTankManual));
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
			sut.MarkInvalidPlacerNumbers(selection);
			messageUpdater.AssertWasCalled(u => u.UpdateMessage(Arg<IMessage>.Is.Anything));
		}

		[Test]
		public void Test_Has_Invalid_Placer_Number()
		{
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
			// A document with several labs is expected to report true, and one whose labs are
			// empty is expected to report false.
			var irem = IRemXDocumentHelper.CreateIRemWithMultipleLabs();
			var message = new IntrfQueueMessage {ModifiedIREM = irem.ToString()};
			Assert.IsTrue(sut.HasInvalidPlacerNumber(message));

			var invalidIrem = IRemXDocumentHelper.CreateIRemWithMultipleEmptyLabs();
			var invalidMessage = new IntrfQueueMessage { ModifiedIREM = invalidIrem.ToString() };
			Assert.IsFalse(sut.HasInvalidPlacerNumber(invalidMessage));
		}



		[Test]
		public void Test_Mark_Invalid_Placer_Number()
		{
			var message = GetInvalidPlacerMessage();
			// The repository hands back this instance, while a separate instance with its own
			// PersonId goes into the selection. The later checks on UpdateMessage and on the audit
			// PersonId therefore show that the fetched row, not the selected item, is the one
			// used.
			repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
			// IgnoreArguments makes the placeholder arguments irrelevant, and returning true takes
			// the success path that allows the audit.
			repository.Expect(r => r.UpdateRowAsHoldingTankModified(null, null, 0)).IgnoreArguments().Return(true);
			selection.Add(GetInvalidPlacerMessage());
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
			sut.MarkInvalidPlacerNumbers(selection);
			messageUpdater.AssertWasCalled(u => u.UpdateMessage(message));
			repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
			// Each entry holds the argument array of one call; [0] is the first call. Index 0 is
			// the queue id and index 2 is the user id, while index 1 is not checked.
			var args = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(null, null, 0))[0];
			Assert.AreEqual(message.QueueId, args[0]);
			Assert.AreEqual(33, args[2]); 
			auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
			// [0][0] is the first argument of the first Match call. QueueId is compared through
			// ToString because the row stores it as a string.
			var entry = auditor.GetArgumentsForCallsMadeOn(a => a.Match(null))[0][0] as AuditEntry;
			Assert.AreEqual(message.QueueId, entry.QueueId.ToString());
			Assert.AreEqual(message.Comments, entry.HoldingTankReason);
			Assert.AreEqual("InvalidPlacer", entry.MatchType);
			Assert.AreEqual(message.Type, entry.MessageType);
			Assert.AreEqual(message.PersonId, entry.PersonId);
		}

		[Test]
		public void Test_Mark_Invalid_Placer_Number_Handles_Exception()
		{
			var message = GetInvalidPlacerMessage();
			// With no row found, nothing downstream may run, and the test passing without
			// ExpectedException means no exception escapes MarkInvalidPlacerNumbers.
			repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(null);
			repository.Expect(r => r.UpdateRowAsHoldingTankModified(null, null, 0)).IgnoreArguments().Return(true);
			selection.Add(GetInvalidPlacerMessage());
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
			sut.MarkInvalidPlacerNumbers(selection);
			messageUpdater.AssertWasNotCalled(u => u.UpdateMessage(message));
			repository.AssertWasNotCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
			auditor.AssertWasNotCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
		}
		[Test]
		public void Test_Mark_Invalid_Placer_Number_Handles_Database_Exception()
		{
			var message = GetInvalidPlacerMessage();
			repository.Expect(r => r.GetQueueInterfaceRow(message.QueueId)).Return(message);
			// A false result from the database update still comes after UpdateMessage, but it must
			// stop the audit entry from being written.
			repository.Expect(r => r.UpdateRowAsHoldingTankModified(null, null, 0)).IgnoreArguments().Return(false);
			selection.Add(GetInvalidPlacerMessage());
			sut = new MarkInvalidPlacerNumberBL(logger, repository, messageUpdater, auditor, user);
			sut.MarkInvalidPlacerNumbers(selection);
			messageUpdater.AssertWasCalled(u => u.UpdateMessage(message));
			repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
			var args = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(null, null, 0))[0];
			Assert.AreEqual(message.QueueId, args[0]);
			Assert.AreEqual(33, args[2]); 
			auditor.AssertWasNotCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
		}

		/// <summary>
		/// Guid.Empty makes both instances share a QueueId, so the expectations keyed on
		/// message.QueueId also match the selected copy. The HoldingTankManual state with the
		/// ProbableAuthor purpose is the combination the inclusion test accepts, and the multi-lab
		/// document is one HasInvalidPlacerNumber reports true for.
		/// </summary>
		private IMessageRow GetInvalidPlacerMessage()
		{
			return new MessageRowTestHelper()
			{
				QueueId = Guid.Empty.ToString(),
				State = QueueEntryState.State.HoldingTankManual,
				Type = Purpose.ProbableAuthor.ToString(),
				OriginalIREM = IRemXDocumentHelper.CreateIRemWithMultipleLabs().ToString(),
				ModifiedIREM = IRemXDocumentHelper.CreateIRemWithMultipleLabs().ToString(),
				Comments = "These Are Comments",
				PersonId = Guid.NewGuid()
			};
		}
    }
}
