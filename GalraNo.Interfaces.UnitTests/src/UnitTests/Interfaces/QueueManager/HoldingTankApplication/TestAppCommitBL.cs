/*
 * Tests AppCommitBL against Rhino Mocks mocks of its six collaborators: a logger, a message
 * selection mediator, a grid UI, a commit confirmation input, a result reporter and the commit
 * business logic. The constructor tests each pass one null collaborator and expect
 * ArgumentNullException. The commit tests fix the flow both entry points must follow: gather
 * messages (all grid messages or the current selection), ask for confirmation with the count of
 * committable messages, and only on Yes commit them, report the CommitResult and select its Holds
 * IDs in the grid. GetValidMessageCount is also checked on its own with mixed message states.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.HoldingTankApplication
{
    [TestFixture]
    public class TestAppCommitBL
    {
        /// <summary>
        /// Created inside each test rather than in SetUp, so a test can null a collaborator or set
        /// expectations first.
        /// </summary>
        private AppCommitBL sut;

        /// <summary>
        /// Mocks for the six constructor arguments, held as fields so each test can replace one
        /// with null or prime it before constructing sut.
        /// </summary>
        ICoreLogger logger;
        IMessageSelectionMediator<IMessage> messageSelection;
        IGridUI gridUI;
        ICommitConfirmInput confirmInput;
        ICommitResultReporter reporter;
        ICommitBusinessLogic commitBL;

        /// <summary>
        /// Runs before every test and replaces all six mocks, so expectations and recorded calls
        /// from one test never carry into another.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            logger           = MockRepository.GenerateMock<GalraNo.Core.Logging.ICoreLogger>();
            messageSelection = MockRepository.GenerateMock< IMessageSelectionMediator<IMessage> >();
            gridUI           = MockRepository.GenerateMock<IGridUI>();
            confirmInput     = MockRepository.GenerateMock<ICommitConfirmInput>();
            reporter         = MockRepository.GenerateMock <ICommitResultReporter>();
            commitBL         = MockRepository.GenerateMock<ICommitBusinessLogic>();
        }


        /// <summary>
        /// Each null-argument test clears exactly one field after SetUp, so the expected exception
        /// can only come from that argument, the other five being valid mocks.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            logger = null;
            sut = new AppCommitBL(logger,messageSelection,gridUI,confirmInput,reporter,commitBL);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Message_Selector_Throws_Exception()
        {
            messageSelection= null;
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Grid_UI_Throws_Exception()
        {
            gridUI= null;
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Commit_Confirm_Input_Throws_Exception()
        {
            confirmInput= null;
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Reporter_Throws_Exception()
        {
            reporter= null;
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Commit_BL_Throws_Exception()
        {
            commitBL= null;
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
        }

        /// <summary>
        /// Only messages in committable states are counted: a single Hold or Release counts as 1, a
        /// single Imported as 0.
        /// </summary>
        [Test]
        public void Test_Get_Valid_Message_Count()
        {
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);

            List<IMessage> messages = new List<IMessage>
                {
                    MessageTestHelper.GetMessage(QueueEntryState.State.Imported)
                };
            Assert.AreEqual(0,sut.GetValidMessageCount(messages));

            messages = new List<IMessage>
                {
                    MessageTestHelper.GetMessage(QueueEntryState.State.Release)
                };
            Assert.AreEqual(1, sut.GetValidMessageCount(messages));

            messages = new List<IMessage>
                {
                    MessageTestHelper.GetMessage(QueueEntryState.State.Hold)
                };
            Assert.AreEqual(1, sut.GetValidMessageCount(messages));

            messages = new List<IMessage>
                {
                    MessageTestHelper.GetMessage(QueueEntryState.State.Hold),
                    MessageTestHelper.GetMessage(QueueEntryState.State.Hold),
                    MessageTestHelper.GetMessage(QueueEntryState.State.Error),
                    MessageTestHelper.GetMessage(QueueEntryState.State.Release),
                    MessageTestHelper.GetMessage(QueueEntryState.State.Hold),
            
                };
            // Three Hold, one Error and one Release give 4, not 5, so Error is left out of the
            // count just like Imported.
            Assert.AreEqual(4, sut.GetValidMessageCount(messages));
        }

        [Test]
        public void Test_User_Cancels_Commit_All()
        {
            List<IMessage> messages = GetMessageList();
            gridUI.Expect(g => g.GetAllMessages()).Return(messages);
            // 3 is the valid count of GetMessageList, two Hold plus one Release; the mock answers
            // No to simulate the user declining.
            confirmInput.Expect(c => c.GetConfirmInput(3)).Return(CommitConfirmAction.No);
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
            sut.CommitAll();
            // A declined confirmation must stop the flow before committing, so neither the
            // reporter nor the grid selection may be touched.
            commitBL.AssertWasNotCalled(c=>c.Commit(Arg<List<IMessage>>.Is.Anything));
            reporter.AssertWasNotCalled(r=>r.ReportResult(Arg<CommitResult>.Is.Anything));
            gridUI.AssertWasNotCalled(g=>g.SelectIDs(Arg<List<string>>.Is.Anything));
        }

        /// <summary>
        /// Same as the commit-all cancel case, except the messages come from the selection
        /// mediator's SelectedMessages instead of the grid.
        /// </summary>
        [Test]
        public void Test_User_Cancels_Commit_Selected()
        {
            List<IMessage> messages = GetMessageList();
            messageSelection.Expect(m => m.SelectedMessages).Return(messages);
            confirmInput.Expect(c => c.GetConfirmInput(3)).Return(CommitConfirmAction.No);
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
            sut.CommitSelected();
            commitBL.AssertWasNotCalled(c => c.Commit(Arg<List<IMessage>>.Is.Anything));
            reporter.AssertWasNotCalled(r => r.ReportResult(Arg<CommitResult>.Is.Anything));
            gridUI.AssertWasNotCalled(g => g.SelectIDs(Arg<List<string>>.Is.Anything));
        }

        [Test]
        public void Test_Commit_All()
        {
            List<IMessage> messages = GetMessageList();
            CommitResult commitResult = GetCommitResult();
            gridUI.Expect(g => g.GetAllMessages()).Return(messages);
            // On Yes the same list instance is expected to reach Commit, and the mocked
            // CommitResult is what the reporter and grid selection must then receive.
            confirmInput.Expect(c => c.GetConfirmInput(3)).Return(CommitConfirmAction.Yes);
            commitBL.Expect(c => c.Commit(messages)).Return(commitResult);
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
            sut.CommitAll();
            commitBL.AssertWasCalled(c => c.Commit(messages));
            reporter.AssertWasCalled(r=>r.ReportResult(commitResult));
            // The grid is expected to select the Holds IDs from the commit result, Id1 to Id3
            // here.
            gridUI.AssertWasCalled(g=>g.SelectIDs(commitResult.Holds));
        }

        [Test]
        public void Test_Commit_Selected()
        {
            List<IMessage> messages = GetMessageList();
            CommitResult commitResult = GetCommitResult();
            // Mirrors Test_Commit_All with messages read from SelectedMessages, so both entry
            // points share the confirm, commit, report and select sequence.
            messageSelection.Expect(m=>m.SelectedMessages).Return(messages);
            confirmInput.Expect(c => c.GetConfirmInput(3)).Return(CommitConfirmAction.Yes);
            commitBL.Expect(c => c.Commit(messages)).Return(commitResult);
            sut = new AppCommitBL(logger, messageSelection, gridUI, confirmInput, reporter, commitBL);
            sut.CommitSelected();
            commitBL.AssertWasCalled(c => c.Commit(messages));
            reporter.AssertWasCalled(r => r.ReportResult(commitResult));
            gridUI.AssertWasCalled(g => g.SelectIDs(commitResult.Holds));
        }

        /// <summary>
        /// Two Hold and one Release: every entry is committable, so the count passed to
        /// confirmation is 3.
        /// </summary>
        private List<IMessage> GetMessageList()
        {
            return new List<IMessage>
                {
                    MessageTestHelper.GetMessage(QueueEntryState.State.Hold),
                    MessageTestHelper.GetMessage(QueueEntryState.State.Hold),
                    MessageTestHelper.GetMessage(QueueEntryState.State.Release)
                };
        }

        /// <summary>
        /// No test inspects the counts; only the object itself, passed to the reporter, and its
        /// Holds list are checked.
        /// </summary>
        private CommitResult GetCommitResult()
        {
            return new CommitResult
            {
                DeletedCount = 1,
                HoldCount = 2,
                SkipCount = 3,
                SuccessCount = 4,
                Holds = new List<string>{"Id1","Id2","Id3"}
            };
        }
    }
}
