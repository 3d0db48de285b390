/*
 * Unit tests for MatchLabTestBL, built from Rhino Mocks of its six dependencies, which SetUp
 * recreates before every test. Six tests check that the constructor rejects a null for each
 * argument with ArgumentNullException. The rest drive MatchLabTest through one queue row: a match
 * that edits the row's IREM, updates the message, saves the row and writes an audit entry; a
 * cancelled input that stops before any row is read; a repository exception that turns into a
 * Failure status; and a non-lab message that is skipped without a save. Private helpers build the
 * rows and the lab-test wrapper, and compute the expected IREM with IRemEditorBL.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using NUnit.Framework;
using Rhino.Mocks;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Audit;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.IREM.Edit;
using GalraNo.Interfaces.QueueManager.LabResults;
using GalraNo.Interfaces.QueueManager.Matching;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Matching
{
  [TestFixture]
	public class TestMatchLabTestBL
	{
		/// <summary>
		/// User id passed to MatchLabTest and used in the expected save call; SetUp also makes the
		/// mocked user report it as the string "0".
		/// </summary>
		private const int UserId = 0;
    private ICoreLogger logger;
    private IIntrfQueueRepository repository;
    private IMessageUpdater updater;
    private ILabOrderedTestInput labOrderedTestInput;
    private IAuditor auditor;
    private IUser user;

    /// <summary>
    /// Each test assigns its own instance, so no state carries over between tests.
    /// </summary>
    private MatchLabTestBL sut;

		[SetUp]
		public void SetUp()
		{
      // The mocks are rebuilt here before each test, so expectations and recorded calls from one
      // test never reach another.
      logger = MockRepository.GenerateMock<ICoreLogger>();
      repository = MockRepository.GenerateMock<IIntrfQueueRepository>();
      updater = MockRepository.GenerateMock<IMessageUpdater>();
      labOrderedTestInput = MockRepository.GenerateMock<ILabOrderedTestInput>();
      auditor = MockRepository.GenerateMock<IAuditor>();
      user = MockRepository.GenerateMock<IUser>();

      // Repeat.Any lets the code under test read UserId any number of times without the mock
      // running out of answers.
      user
        .Expect(u => u.UserId)
        .Return(UserId.ToString())
        .Repeat.Any();
		}

    /// <summary>
    /// Each of these six tests passes null for one constructor argument, in parameter order, and
    /// passes only if the constructor throws ArgumentNullException, so the assignment to sut is
    /// never reached.
    /// </summary>
    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Logger_Throws_Exception() {
      sut = new MatchLabTestBL(null, repository, updater, labOrderedTestInput, auditor, user);
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Repository_Throws_Exception() {
      sut = new MatchLabTestBL(logger, null, updater, labOrderedTestInput, auditor, user);
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Message_Updater_Throws_Exception() {
      sut = new MatchLabTestBL(logger, repository, null, labOrderedTestInput, auditor, user);
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Input_Throws_Exception() {
      sut = new MatchLabTestBL(logger, repository, updater, null, auditor, user);
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Auditor_Throws_Exception() {
      sut = new MatchLabTestBL(logger, repository, updater, labOrderedTestInput, null, user);
    }

    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_User_Throws_Exception() {
      sut = new MatchLabTestBL(logger, repository, updater, labOrderedTestInput, auditor, null);
    }

		[Test]
		public void Test_MatchLabTest()
		{
      // A single queue id means a single row lookup, a single save and a single audit entry, which
      // the [0] indexes below rely on.
      List<string> queueIds = new List<string> {"00000000-0000-0000-0000-000000000001"};
      string labOrderNum = "00000000-0000-0000-0000-000000000001";
      var labTestWrapper = GetMatchedLabOrderedTestWrapper();

      IMessageRow message = GetMessageRow();
      // GetChangedMessageRow edits and returns the same row object, so message and expectedMessage
      // are one instance whose ModifiedIREM already holds the changed lab test before MatchLabTest
      // runs.
      IMessageRow expectedMessage = GetChangedMessageRow(message, labTestWrapper);

      // A Result input carrying the wrapper tells MatchLabTest which ordered test to write into
      // the IREM.
      labOrderedTestInput
        .Expect(i => i.GetLabOrderedTestInput(labOrderNum))
        .Return(new LabOrderedTestInputResult
          {
            Type = MatchInputType.Result,
            Input = labTestWrapper
          })
        .Repeat.Any();

      repository
        .Expect(r => r.GetQueueInterfaceRow(queueIds[0]))
        .Return(message)
        .Repeat.Any();

      // Returns true when called with the row's id, the edited IREM, its person id and UserId; the
      // checks below accept any arguments and then compare the IREM argument on its own.
      repository
        .Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedMessage.ModifiedIREM,
                                                      expectedMessage.PersonId, UserId))
        .Return(true);

      sut = new MatchLabTestBL(logger, repository, updater, labOrderedTestInput, auditor, user);

      var matchResult = sut.MatchLabTest(queueIds, labOrderNum, UserId, 0);

      // Beyond the status, the assertions confirm each step of the path in turn: the row fetch,
      // the message update, the save and the audit call.
      Assert.AreEqual(MatchChangeStatus.Success, matchResult.Status);
      repository.AssertWasCalled(r => r.GetQueueInterfaceRow(queueIds[0]));
      updater.AssertWasCalled(u => u.UpdateMessage(message));
      repository.AssertWasCalled(r =>
                                 r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                                                                  Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));

      auditor.AssertWasCalled(a => a.Match(Arg<AuditEntry>.Is.Anything));
      // GetArgumentsForCallsMadeOn returns one argument array per call; [0][0] is the first
      // argument of the first Match call.
      AuditEntry auditEntry =
        auditor.GetArgumentsForCallsMadeOn(
          a => a.Match(Arg<AuditEntry>.Is.Anything))[0][0] as AuditEntry;

      // Each audit field is checked against the source row, so the entry must take the queue id,
      // message type, comments (as the holding-tank reason) and person id from it.
      Assert.AreEqual(queueIds[0], auditEntry.QueueId.ToString());
      Assert.AreEqual(MatchType.LabTest.ToString(), auditEntry.MatchType);
      Assert.AreEqual(message.Type, auditEntry.MessageType);
      Assert.AreEqual(message.Comments, auditEntry.HoldingTankReason);
      Assert.AreEqual(message.PersonId, auditEntry.PersonId);

      // [0] picks the single save call; index 1 of its arguments is the modified IREM.
      var updateRowArgs =
        repository.GetArgumentsForCallsMadeOn(
          r => r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                                                Arg<Guid>.Is.Anything, Arg<int>.Is.Anything))[0];

      // Because expectedMessage is the same object as message, this compares the saved IREM with
      // the one IRemEditorBL produced in the helper.
      Assert.AreEqual(updateRowArgs[1], expectedMessage.ModifiedIREM);
		}

    [Test]
    public void Test_MatchLabTest_Returns_Cancelled_Result_When_Input_Is_Cancelled() {
      List<string> queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
      string labOrderNum = "00000000-0000-0000-0000-000000000001";
      var labTestWrapper = GetMatchedLabOrderedTestWrapper();

      IMessageRow message = GetMessageRow();
      IMessageRow expectedMessage = GetChangedMessageRow(message, labTestWrapper);

      // A Cancel result carries no Input, so MatchLabTest must stop before looking up any queue
      // row.
      labOrderedTestInput
        .Expect(i => i.GetLabOrderedTestInput(labOrderNum))
        .Return(new LabOrderedTestInputResult
          {
            Type = MatchInputType.Cancel
          })
        .Repeat.Any();

      repository
        .Expect(r => r.GetQueueInterfaceRow(queueIds[0]))
        .Return(message)
        .Repeat.Any();

      // This three-argument save expectation is not asserted; the test checks only the NotMatched
      // status and that no row was fetched.
      repository
        .Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedMessage.ModifiedIREM, UserId))
        .Return(true);

      sut = new MatchLabTestBL(logger, repository, updater, labOrderedTestInput, auditor, user);

      var matchResult = sut.MatchLabTest(queueIds, labOrderNum, UserId, 0);

      Assert.AreEqual(MatchChangeStatus.NotMatched, matchResult.Status);
      // Arg<string>.Is.Anything makes this fail on a lookup of any id, not only queueIds[0].
      repository.AssertWasNotCalled(r => r.GetQueueInterfaceRow(Arg<string>.Is.Anything));
    }

    [Test]
    public void Test_MatchLabTest_Returns_Error_Result_When_Exception_Caught() {
      List<string> queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
      string labOrderNum = "00000000-0000-0000-0000-000000000001";
      var labTestWrapper = GetMatchedLabOrderedTestWrapper();

      IMessageRow message = GetMessageRow();
      IMessageRow expectedMessage = GetChangedMessageRow(message, labTestWrapper);

      labOrderedTestInput
        .Expect(i => i.GetLabOrderedTestInput(labOrderNum))
        .Return(new LabOrderedTestInputResult
          {
            Type = MatchInputType.Result,
            Input = labTestWrapper
          })
        .Repeat.Any();

      // The row lookup throws, exercising the path where MatchLabTest catches the exception and
      // reports Failure instead of letting it escape.
      repository
        .Expect(r => r.GetQueueInterfaceRow(queueIds[0]))
        .Throw(new Exception());

      repository
        .Expect(r => r.UpdateRowAsHoldingTankModified(message.QueueId, expectedMessage.ModifiedIREM, UserId))
        .Return(true);

      sut = new MatchLabTestBL(logger, repository, updater, labOrderedTestInput, auditor, user);

      var matchResult = sut.MatchLabTest(queueIds, labOrderNum, UserId, 0);

      Assert.AreEqual(MatchChangeStatus.Failure, matchResult.Status);
    }

    [Test]
    public void Test_MatchLabTest_Skips_Non_Lab_Messages() {
      List<string> queueIds = new List<string> { "00000000-0000-0000-0000-000000000001" };
      string labOrderNum = "00000000-0000-0000-0000-000000000001";
      var labTestWrapper = GetMatchedLabOrderedTestWrapper();

      // Same IREM as the lab row but a PatientLogNote type, so only the message type decides
      // whether the row is edited.
      IMessageRow message = GetNonLabMessageRow();

      labOrderedTestInput
        .Expect(i => i.GetLabOrderedTestInput(labOrderNum))
        .Return(new LabOrderedTestInputResult {
          Type = MatchInputType.Result,
          Input = labTestWrapper
        })
        .Repeat.Any();
      repository
        .Expect(r => r.GetQueueInterfaceRow(queueIds[0]))
        .Return(message);

      sut = new MatchLabTestBL(logger, repository, updater, labOrderedTestInput, auditor, user);

      var matchResult = sut.MatchLabTest(queueIds, labOrderNum, UserId, 0);

      // A skipped row does not count as a failure: the status is Success while the four-argument
      // save is never called.
      Assert.AreEqual(MatchChangeStatus.Success, matchResult.Status);
      repository.AssertWasNotCalled(r =>
                                 r.UpdateRowAsHoldingTankModified(Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                                                                  Arg<Guid>.Is.Anything, Arg<int>.Is.Anything));
    }

    /// <summary>
    /// OriginalIREM and ModifiedIREM start equal; the OrderLabTestResult type marks the row as a
    /// lab message that MatchLabTest edits.
    /// </summary>
    private IMessageRow GetMessageRow() {
      string orig = IRemXDocumentHelper.CreateLabOrderIRemWithLabTestId().ToString();

      return new MessageRowTestHelper {
        QueueId = "00000000-0000-0000-0000-000000000001",
        OriginalIREM = orig,
        ModifiedIREM = orig,
        Type = Purpose.OrderLabTestResult.ToString(),
        PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
        Comments = "OK"
      };
    }

    private IMessageRow GetNonLabMessageRow() {
      // Note: The IREM content is not important for the test. What type of message is.
      string orig = IRemXDocumentHelper.CreateLabOrderIRemWithLabTestId().ToString();

      return new MessageRowTestHelper {
        QueueId = "00000000-0000-0000-0000-000000000001",
        OriginalIREM = orig,
        ModifiedIREM = orig,
        Type = Purpose.PatientLogNote.ToString(),
        PersonId = new Guid("00000000-0000-9999-0000-000000000001"),
        Comments = "Fuhgeddaboudit!"
      };
    }

    /// <summary>
    /// Applies the lab-test change MatchLabTest is expected to make, starting from OriginalIREM and
    /// using the wrapper's NgOrderedTestId and UserFriendlyTestId, then writes the result into the
    /// passed row and returns that same row.
    /// </summary>
    private IMessageRow GetChangedMessageRow(IMessageRow messageRow,
                                             LabOrderedTestWrapper labTest) {
      var remEditorBL = new IRemEditorBL(messageRow.OriginalIREM, logger);
      remEditorBL.ChangeLabTest(UserId, 0, labTest.NgOrderedTestId, labTest.UserFriendlyTestId);

      messageRow.ModifiedIREM = remEditorBL.IRem;

      return messageRow;
    }

    /// <summary>
    /// Every matching test and GetChangedMessageRow take their ids from this one wrapper, so the
    /// expected and actual edits use the same values.
    /// </summary>
    private LabOrderedTestWrapper GetMatchedLabOrderedTestWrapper() {
      return new LabOrderedTestWrapper {
          NgOrderedTestId = "00000000-0000-0000-0000-000000000001",
          UserFriendlyTestId = "1"
      };
    }
	}
}
