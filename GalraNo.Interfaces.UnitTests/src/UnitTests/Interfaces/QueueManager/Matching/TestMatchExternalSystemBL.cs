/*
 * Unit tests for MatchExternalSystemBL, with Rhino Mocks stubs standing in for its six
 * collaborators. SetUp builds fresh mocks before every test, so expectations never carry over
 * between tests. The constructor tests set one dependency to null each and expect
 * ArgumentNullException. The behaviour tests stub the repository row lookup and the result of the
 * external system prompt, call MatchExternalSystem(queueId) and check the returned status. The
 * success test also checks the arguments captured from the auditor and the repository against an
 * IREM document built by the real IRemEditorBL.
 */
using System;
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
	public class TestMatchExternalSystemBL
	{
		private ICoreLogger logger;
		private IIntrfQueueRepository repository;
		private IMessageUpdater updater;
		private IExternalSystemInput externalSystemInput;
		private IAuditor auditor;
		private IUser user;

		private MatchExternalSystemBL sut;
		
		[SetUp]
		public void SetUp()
		{
			logger = MockRepository.GenerateMock<ICoreLogger>();
			repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
			updater = MockRepository.GenerateMock<IMessageUpdater>();
			externalSystemInput = MockRepository.GenerateMock<IExternalSystemInput>();
			auditor = MockRepository.GenerateMock<IAuditor>();
			user = MockRepository.GenerateMock<IUser>();
			// Repeat.Any lets UserId be read any number of times. The string "55" matches the
			// integer 55 that the tests pass as the user argument of
			// UpdateRowAsHoldingTankModified.
			user.Expect(u => u.UserId).Return("55").Repeat.Any();
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Logger_Throws_Exception()
		{
			// Only this argument is null and the rest are still the SetUp mocks, so the expected
			// exception has to come from the check on this argument.
			logger = null;
			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Repository_Throws_Exception()
		{
			repository = null;
			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Message_Updater_Throws_Exception()
		{
			updater = null;
			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Input_Throws_Exception()
		{
			externalSystemInput = null;
			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Auditor_Throws_Exception()
		{
			auditor = null;
			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_User_Throws_Exception()
		{
			user = null;
			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);
		}

		[Test]
		public void Test_Match_External_System_Is_Cancelled_And_Execution_Stops_And_Returns_Result()
		{
			var queueId = "00000000-0000-0000-0000-000000000001";
			var externalSystem = new ExternalSystem("Name", "Id");

			var message = GetMessageRow();

			var expectedIRem = GetChangedIRem(message.OriginalIREM, externalSystem);

			// A Cancelled result is returned whatever LabPanel is passed in. The test asserts only
			// that the returned status is Cancelled.
			externalSystemInput.Expect(e => e.GetExternalSystemInput(Arg<LabPanel>.Is.Anything))
				.Return(new ExternalSystemInputResult {Type = MatchInputType.Cancelled}).Repeat.Any();

			repository.Expect(r => r.GetQueueInterfaceRow(queueId)).Return(message).Repeat.Any();
			// This expectation is built from the computed expectedIRem and the user id 55. The
			// test only asserts the status, so it does not check whether this update is made.
			repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);

			MatchChangeResult result = sut.MatchExternalSystem(queueId);

			Assert.AreEqual(MatchChangeStatus.Cancelled, result.Status);
		}

		[Test]
		public void Test_Match_External_System_Returns_Error_Result_When_Exception_Caught()
		{
			var queueId = "00000000-0000-0000-0000-000000000001";
			var externalSystem = new ExternalSystem("Name", "Id");

			var message = GetMessageRow();

			var expectedIRem = GetChangedIRem(message.OriginalIREM, externalSystem);

			externalSystemInput.Expect(e => e.GetExternalSystemInput(Arg<LabPanel>.Is.Anything))
				.Return(new ExternalSystemInputResult { Type = MatchInputType.Cancelled}).Repeat.Any();

			// Throw makes the first row read fail. The test expects MatchExternalSystem to catch
			// the exception and return an Error status instead of letting it propagate.
			repository.Expect(r => r.GetQueueInterfaceRow(queueId)).Throw(new Exception());
			repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);

			MatchChangeResult result = sut.MatchExternalSystem(queueId);

			Assert.AreEqual(MatchChangeStatus.Error, result.Status);
		}

		[Test]
		public void Test_Match_External_System()
		{
			var queueId = "00000000-0000-0000-0000-000000000001";
			var externalSystem = new ExternalSystem("Name", "Id");

			var message = GetMessageRow();

			var expectedIRem = GetChangedIRem(message.OriginalIREM, externalSystem);

			// The Success result carries the same ExternalSystem instance that produced
			// expectedIRem, so the document the code writes can be compared with it exactly.
			externalSystemInput.Expect(e => e.GetExternalSystemInput(Arg<LabPanel>.Is.Anything))
				.Return(new ExternalSystemInputResult {Type = MatchInputType.Success, Input = externalSystem}).Repeat.Any();

			repository.Expect(r => r.GetQueueInterfaceRow(queueId)).Return(message).Repeat.Any();
			repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);

			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);

			MatchChangeResult result = sut.MatchExternalSystem(queueId);

			Assert.AreEqual(MatchChangeStatus.Success, result.Status);
			// AtLeastOnce allows the code to read the row or update the message more than once. It
			// only requires that each call happens.
			repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueId), options => options.Repeat.AtLeastOnce());
			updater.AssertWasCalled(u => u.UpdateMessage(message), options => options.Repeat.AtLeastOnce());
			// Any arguments are accepted here because the exact IREM text is checked on its own at
			// the end of the test.
			repository.AssertWasCalled(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything));
			auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));

			// GetArgumentsForCallsMadeOn returns one argument array for each recorded call. Here
			// [0][0] is the first argument of the first Match call.
			var auditEntry = auditor.GetArgumentsForCallsMadeOn(a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;
			// The audit entry's QueueId is compared in its string form with the id that was passed
			// to MatchExternalSystem.
			Assert.AreEqual(queueId, auditEntry.QueueId.ToString());
			Assert.AreEqual(MatchType.ExternalSystem.ToString(), auditEntry.MatchType);
			Assert.AreEqual(message.Type, auditEntry.MessageType);
			Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
			Assert.AreEqual(message.PersonId, auditEntry.PersonId);

			// Here [0][1] is the second argument, the IREM string of the first update call. This
			// shows the modified document is what gets saved.
			var newIRemDocument = repository.GetArgumentsForCallsMadeOn(r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything))[0][1] as string;
			Assert.AreEqual(expectedIRem, newIRemDocument);
		}

		[Test]
		public void Test_Match_External_System_Returns_Error_With_No_Lab_Panel_Node()
		{
			var queueId = "00000000-0000-0000-0000-000000000001";
			var externalSystem = new ExternalSystem("Name", "Id");

			// In this row the labs node is empty, so there is no lab panel to hand to the input
			// prompt.
			var message = GetMessageRowWithEmptyLabOrder();

			var expectedIRem = GetChangedIRem(message.OriginalIREM, externalSystem);

			externalSystemInput.Expect(e => e.GetExternalSystemInput(Arg<LabPanel>.Is.Anything))
				.Return(new ExternalSystemInputResult { Type = MatchInputType.Success, Input = externalSystem }).Repeat.Any();

			// The row is returned for any queue id. The test expects the missing panel to give an
			// Error status rather than an exception.
			repository.Expect(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything)).Return(message);
			repository.Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedIRem, 55)).Return(true);
			
			sut = new MatchExternalSystemBL(logger, repository, updater, externalSystemInput, auditor, user);

			MatchChangeResult result = sut.MatchExternalSystem(queueId);

			Assert.AreEqual(MatchChangeStatus.Error, result.Status);
		}

		/// <summary>
		/// Returns a row whose original and modified IREM are two separately built but identical
		/// lab order documents. Its PersonId, Type and Comments are fixed so that the audit
		/// assertions can compare them.
		/// </summary>
		private IMessageRow GetMessageRow()
		{
			return new MessageRowTestHelper
				       {
					       QueueId = "00000000-0000-0000-0000-000000000001",
					       OriginalIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
					       ModifiedIREM = IRemXDocumentHelper.CreateLabOrderIRem().ToString(),
					       Type = Purpose.LaboratoryOrder.ToString(),
					       PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
					       Comments = "I don't like it."
				       };
		}

		/// <summary>
		/// Returns a row like the one from GetMessageRow, except that both IREM documents have an
		/// empty labs node.
		/// </summary>
		private IMessageRow GetMessageRowWithEmptyLabOrder()
		{
			return new MessageRowTestHelper
			{
				QueueId = "00000000-0000-0000-0000-000000000001",
				OriginalIREM = IRemXDocumentHelper.CreateLabOrderIRemWithEmptyLabsNode().ToString(),
				ModifiedIREM = IRemXDocumentHelper.CreateLabOrderIRemWithEmptyLabsNode().ToString(),
				Type = Purpose.LaboratoryOrder.ToString(),
				PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
				Comments = "I don't like it."
			};
		}

		/// <summary>
		/// Runs the real IRemEditorBL with the mock logger to produce the expected document.
		/// Because of this, the expected value follows the editor's own output rather than a
		/// hand-written string.
		/// </summary>
		private string GetChangedIRem(string originalIRem, ExternalSystem externalSystem)
		{
			var iremEditor = new IRemEditorBL(originalIRem, logger);
			iremEditor.ChangeExternalSystem(externalSystem);
			return iremEditor.IRem;
		}
	}
}
