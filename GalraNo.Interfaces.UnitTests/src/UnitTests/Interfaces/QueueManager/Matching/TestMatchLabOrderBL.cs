/*
 * Unit tests for MatchLabOrderBL, with every collaborator replaced by a Rhino Mocks mock. SetUp
 * builds fresh mocks before each test. The constructor tests null out one dependency at a time and
 * expect ArgumentNullException. The behaviour tests stub GetLabOrderInput to choose a path: a
 * Cancelled input stops before any row is read, a throwing repository yields Error, a lab-result
 * row is loaded, updated, written and audited, and a non-lab row still yields Matched but is never
 * written. Helper methods build the rows and the lab order wrapper, and GetChangedMessageRow
 * computes the expected edited IREM through IRemEditorBL.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Matching;
using GalraNo.Interfaces.QueueManager.LabResults;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.IREM.Translate;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Hie.TestFramework;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
	[TestFixture]
	public class TestMatchLabOrderBL
	{
		/// <summary>
		/// These fields are reassigned by SetUp before every test, so expectations and recorded
		/// calls never leak between tests; sut is built inside each test after its stubs are in
		/// place.
		/// </summary>
		private ICoreLogger logger;
		private IIntrfQueueRepository repository;
		private IMessageUpdater updater;
		private ILabOrderInput labOrderInput;
		private IAuditor auditor;
		private IUser user;
		private MatchLabOrderBL sut;

		[SetUp]
		public void SetUp()
		{
			logger = MockRepository.GenerateMock<ICoreLogger>();
			repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
			updater = MockRepository.GenerateMock<IMessageUpdater>();
			labOrderInput = MockRepository.GenerateMock<ILabOrderInput>();
			auditor = MockRepository.GenerateMock<IAuditor>();
			user = MockRepository.GenerateMock<IUser>();

			// Repeat.Any lets every read of UserId return "55", however often the code under test
			// asks; the row-update expectations below use the matching integer 55.
			user.Expect(u => u.UserId).Return("55").Repeat.Any();
		}

		/// <summary>
		/// Each constructor test nulls exactly one argument and passes fresh mocks for the rest, so
		/// the expected ArgumentNullException can only come from that one argument.
		/// </summary>
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Logger_Throws_Exception()
		{
			logger = null;
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Repository_Throws_Exception()
		{
			repository = null;
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Message_Updater_Throws_Exception()
		{
			updater = null;
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Input_Throws_Exception()
		{
			labOrderInput = null;
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Auditor_Throws_Exception()
		{
			auditor = null;
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_User_Throws_Exception()
		{
			user = null;
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
		}

		[Test]
		public void Test_Match_Lab_Order_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
		{
			var queueIds = new List<string>() 
				{ "00000000-0000-0000-0000-000000000001" };
			var matchedLabOrderWrapper = GetMatchedLabOrderWrapper();
			var messageRow = GetMessageRow();
			// GetChangedMessageRow edits messageRow in place and returns that same object, so
			// messageRow already holds the edited IREM and person id from here on.
			var expectedMessage = GetChangedMessageRow(messageRow, matchedLabOrderWrapper);

			// The Cancelled input type is the only stub that matters here; Repeat.Any keeps it
			// answering however many times it is asked.
			labOrderInput.Expect(i => i.GetLabOrderInput()).Return(
				new LabOrderInputResult()
				{
					Type = MatchInputType.Cancelled,
				}).Repeat.Any();
			repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(messageRow).Repeat.Any();
			repository.Expect(r =>
				r.UpdateRowAsHoldingTankModified(
					messageRow.QueueId, 
					expectedMessage.ModifiedIREM, 
					55)).Return(true);

			// ACT
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
			var matchChangeResult = sut.MatchLabOrder(queueIds, ModifiedByUserType.NotAssigned);

			// ASSERT
			Assert.AreEqual(MatchChangeStatus.Cancelled, matchChangeResult.Status);
			// Proves that cancellation is checked before any queue row is loaded, even though a
			// row stub is set up above.
			repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything));
		}

		[Test]
		public void Test_Match_Lab_Order_Returns_Error_Result_When_Exception_Caught()
		{
			var queueIds = new List<string>() 
				{ "00000000-0000-0000-0000-000000000001" };
			var matchedLabOrderWrapper = GetMatchedLabOrderWrapper();
			var messageRow = GetMessageRow();
			var expectedMessage = GetChangedMessageRow(messageRow, matchedLabOrderWrapper);

			labOrderInput.Expect(i => i.GetLabOrderInput()).Return(
				new LabOrderInputResult()
				{
					Type = MatchInputType.LabOrderMatch,
					Input = matchedLabOrderWrapper,
				}).Repeat.Any();
			// The first row lookup throws; because the test only reads the returned status, the
			// exception must be caught inside MatchLabOrder and turned into an Error result rather
			// than escaping.
			repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Throw(new Exception()); ;
			repository.Expect(r =>
				r.UpdateRowAsHoldingTankModified(
					messageRow.QueueId, 
					expectedMessage.ModifiedIREM, 
					55)).Return(true);

			// ACT
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
			var matchChangeResult = sut.MatchLabOrder(queueIds, ModifiedByUserType.NotAssigned);

			// ASSERT
			Assert.AreEqual(MatchChangeStatus.Error, matchChangeResult.Status);
		}

		[Test]
		public void Test_Match_Lab_Order()
		{
			var queueIds = new List<string>() 
				{ "00000000-0000-0000-0000-000000000001" };
			var matchedLabOrderWrapper = GetMatchedLabOrderWrapper();
			var messageRow = GetMessageRow();
			var expectedMessage = GetChangedMessageRow(messageRow, matchedLabOrderWrapper);

			labOrderInput.Expect(i => i.GetLabOrderInput()).Return(
				new LabOrderInputResult()
				{
					Type = MatchInputType.LabOrderMatch,
					Input = matchedLabOrderWrapper,
				}).Repeat.Any();
			// The stubbed row is a lab-result row, which sends the code down the full match path:
			// load, update, write, audit.
			repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(messageRow).Repeat.Any();
			repository.Expect(r =>
				r.UpdateRowAsHoldingTankModified(messageRow.QueueId, expectedMessage.ModifiedIREM, expectedMessage.PersonId, 55)).Return(true);

			// ACT
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
			var matchChangeResult = sut.MatchLabOrder(queueIds, ModifiedByUserType.NotAssigned);

			// ASSERT
			Assert.AreEqual(MatchChangeStatus.Matched, matchChangeResult.Status);

			repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]));

			// UpdateMessage must receive the very row instance the repository returned.
			updater.AssertWasCalled(u => u.UpdateMessage(messageRow));

			repository.AssertWasCalled(
				r => r.UpdateRowAsHoldingTankModified(
					Arg<String>.Is.Anything, 
					Arg<String>.Is.Anything, 
					Arg<Guid>.Is.Anything,
					Arg<int>.Is.Anything));

			auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
			// GetArgumentsForCallsMadeOn returns one argument array per recorded call, so [0][0]
			// is the first argument of the first Match call.
			var auditArguments = auditor.GetArgumentsForCallsMadeOn(
				a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
			// The audit entry's QueueId is compared through ToString against the original string
			// id.
			Assert.AreEqual(queueIds[0], auditArguments.QueueId.ToString());
			Assert.AreEqual(MatchType.LabOrderMatch.ToString(), auditArguments.MatchType);
			Assert.AreEqual(messageRow.Type, auditArguments.MessageType);
			Assert.AreEqual(messageRow.Comments, auditArguments.HoldingTankReason);
			// Because messageRow was already changed by GetChangedMessageRow, this expects the
			// person id taken from the lab order wrapper, not the one the row was created with.
			Assert.AreEqual(messageRow.PersonId, auditArguments.PersonId);

			var updateRowArguments = repository.GetArgumentsForCallsMadeOn(
				r => r.UpdateRowAsHoldingTankModified(
					Arg<String>.Is.Anything, 
					Arg<String>.Is.Anything, 
					Arg<Guid>.Is.Anything, 
					Arg<int>.Is.Anything))[0];
			// Argument 1 is the modified IREM and argument 2 the person id; the queue id (0) and
			// user id (3) are not checked here.
			Assert.AreEqual(updateRowArguments[1], expectedMessage.ModifiedIREM);
			Assert.AreEqual(updateRowArguments[2], expectedMessage.PersonId);
		}

		[Test]
		public void Test_Match_Lab_Order_Skips_Non_Lab_Messages()
		{
			var queueIds = new List<string>() 
				{ "00000000-0000-0000-0000-000000000001" };
			var matchedLabOrderWrapper = GetMatchedLabOrderWrapper();
			// This row carries an Admit type, so the lab order match should leave it untouched.
			var messageRow = GetNonLabMessageRow();

			labOrderInput.Expect(i => i.GetLabOrderInput()).Return(
				new LabOrderInputResult()
				{
					Type = MatchInputType.LabOrderMatch,
					Input = matchedLabOrderWrapper,
				}).Repeat.Any();
			repository.Expect(r => r.GetQueueInterfaceRow(queueIds[0])).Return(messageRow);

			// ACT
			sut = new MatchLabOrderBL(logger, repository, updater, labOrderInput, auditor, user);
			var matchChangeResult = sut.MatchLabOrder(queueIds, ModifiedByUserType.NotAssigned);

			// ASSERT
			Assert.AreEqual(MatchChangeStatus.Matched, matchChangeResult.Status);
			// The status is still Matched, but the skipped row must not be written back.
			repository.AssertWasNotCalled(r => r.UpdateRowAsHoldingTankModified(
					Arg<String>.Is.Anything,
					Arg<String>.Is.Anything,
					Arg<Guid>.Is.Anything,
					Arg<int>.Is.Anything));
		}

		/// <summary>
		/// Builds a lab-result row whose original and modified IREM start out identical, both taken
		/// from the same lab order template.
		/// </summary>
		private IMessageRow GetMessageRow()
		{
			var messageRow = new MessageRowTestHelper()
			{
				QueueId = "00000000-0000-0000-0000-000000000001",
				OriginalIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
				ModifiedIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
				Type = Purpose.LabResult.ToString(),
				PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
				Comments = "I don't like it.",
			};

			return messageRow;
		}

		/// <summary>
		/// Mutates the given row, setting its ModifiedIREM and PersonId, and returns the same
		/// instance rather than a copy.
		/// </summary>
		private IMessageRow GetChangedMessageRow(IMessageRow messageRow, LabOrderWrapper labOrder)
		{
			IRemEditorBL editor = new IRemEditorBL(messageRow.OriginalIREM, logger);
			// LabIndex is set to 0 to match the order index passed to ChangeLabOrder below; this
			// also changes the wrapper that the tests later hand to the code under test.
			labOrder.Provider.LabIndex = 0;
			editor.ChangeLabOrder(
				0, 
				labOrder.OrderNumber, 
				labOrder.PlacerOrderNumber, 
				labOrder.Person, 
				labOrder.Provider, 
				labOrder.Location.LocationId, 
				labOrder.OrderEncounterId);
			messageRow.ModifiedIREM = editor.IRem;
			// Person.PersonId must be a parsable Guid string, or this constructor throws while the
			// expected row is being built.
			messageRow.PersonId = new Guid(labOrder.Person.PersonId);

			return messageRow;
		}

		/// <summary>
		/// Builds the user's chosen lab order, with order numbers, provider, person and location,
		/// that the input stub returns as Input.
		/// </summary>
		private LabOrderWrapper GetMatchedLabOrderWrapper()
		{
			var labOrder = new LabOrderWrapper
			{
				OrderNumber = "001",
				PlacerOrderNumber = "002",
				Provider = new Provider()
				{
					ProviderId = "ProviderId1",
					FirstName = "ProviderFirst",
					MiddleName = "ProviderMiddle",
					LastName = "ProviderLast",
				},
				Person = new Demographics()
				{
					PersonId = Guid.Empty.ToString(),
					DOB = "12021980",
					FirstName = "Jordan",
					MiddleName = "Lee",
					LastName = "Sample",
					Sex = "Male",
					SSN = "111223333",
					PersonNumber = "5"
				},
				Location = new Location()
				{
					Description = "LocDescription",
					LocationId = "LocationId",
				}
			};

			return labOrder;
		}

		/// <summary>
		/// Same shape as GetMessageRow, including a lab order IREM, but its Type is Admit, so only
		/// the purpose marks it as non-lab.
		/// </summary>
		private IMessageRow GetNonLabMessageRow()
		{
			var messageRow = new MessageRowTestHelper()
			{
				QueueId = "00000000-0000-0000-0000-000000000001",
				OriginalIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
				ModifiedIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
				Type = Purpose.Admit.ToString(),
				PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
				Comments = "Deal",
			};

			return messageRow;
		}
	}
}
