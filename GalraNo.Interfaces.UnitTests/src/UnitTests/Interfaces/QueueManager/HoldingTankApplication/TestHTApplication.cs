/*
 * Checks the command layer reached through HTApplication.Instance by swapping every
 * business-logic, selection, grid and logger dependency for a Rhino Mocks mock, invoking one
 * command and asserting which mocks were or were not called. Each message command reads its input
 * either from MessageSelection.SelectedMessages or from GridUI.GetAllMessages. Each test feeds in
 * zero, one or two messages and asserts whether the matching business-logic call and the follow-up
 * RefreshBL.Refresh happened. Batch commands are checked the same way against BatchSelection and
 * RefreshBatch.RefreshBatches. The singleton's state is shared by every test, so SetUp replaces
 * all of it before each one.
 */
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.HoldingTankApplication;
using NUnit.Framework;
using Rhino.Mocks;
using System.Collections.Generic;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.HoldingTankApplication
{
    /// <summary>
    /// Every test drives the same process-wide singleton, so the tests rely on SetUp, not on
    /// instance fields, for isolation between them.
    /// </summary>
    [TestFixture]
    public class TestHTApplication
    {
        /// <summary>
        /// Runs before each test and assigns a brand-new mock to every dependency property the
        /// tests touch. Without this, stubbed return values and recorded calls from one test would
        /// stay on the singleton, and a later AssertWasNotCalled or AssertWasCalled could pass or
        /// fail because of an earlier test.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            // GenerateMock creates dynamic mocks, so a call that no test has stubbed does not
            // throw. It returns the default value for its return type, which lets a test set up
            // only the members it cares about.
            HTApplication.Instance.AppCommitBL = MockRepository.GenerateMock<IAppCommitBL>();
            HTApplication.Instance.AutoMatchBL = MockRepository.GenerateMock<IAutoMatchBL>();
            HTApplication.Instance.BatchProcessingBL = MockRepository.GenerateMock<IBatchProcessingBL>();
            HTApplication.Instance.BatchSelection = MockRepository.GenerateMock<IMessageSelectionMediator<IBatch>>();
            HTApplication.Instance.ClinicalSummaryBL = MockRepository.GenerateMock<IClinicalSummaryBL>();
            HTApplication.Instance.DeleteBL = MockRepository.GenerateMock<IDeleteBusinessLogic>();
            HTApplication.Instance.GridUI = MockRepository.GenerateMock<IGridUI>();
            HTApplication.Instance.Logger = MockRepository.GenerateMock<ICoreLogger>();
            HTApplication.Instance.MarkInvalidBL = MockRepository.GenerateMock<IMarkInvalidPlacerNumberBL>();
            HTApplication.Instance.MatchAllergyBL = MockRepository.GenerateMock<IMatchAllergyBL>();
            HTApplication.Instance.MatchCategoriesBL = MockRepository.GenerateMock<IMatchCategoriesBL>();
            HTApplication.Instance.MatchExternalSystemBL = MockRepository.GenerateMock<IMatchExternalSystemBL>();
            HTApplication.Instance.MatchLabOrderBL = MockRepository.GenerateMock<IMatchLabOrderBL>();
            HTApplication.Instance.MatchLabTestBL = MockRepository.GenerateMock<IMatchLabTestBL>();
            HTApplication.Instance.MatchLocationBL = MockRepository.GenerateMock<IMatchLocationBL>();
            HTApplication.Instance.MatchMedicationBL = MockRepository.GenerateMock<IMatchMedicationBL>();
            HTApplication.Instance.MatchPersonBL = MockRepository.GenerateMock<IMatchPersonBL>();
            HTApplication.Instance.MatchProviderBL = MockRepository.GenerateMock<IMatchProviderBL>();
            // Most tests read the current selection through this mediator. It is typed to
            // IMessage, while BatchSelection below uses the same mediator interface typed to
            // IBatch for the batch commands.
            HTApplication.Instance.MessageSelection = MockRepository.GenerateMock<IMessageSelectionMediator<IMessage>>();
            HTApplication.Instance.OrphanBL = MockRepository.GenerateMock<IOrphanedRecordBusinessLogic>();
            HTApplication.Instance.RefreshBL = MockRepository.GenerateMock<IRefreshBusinessLogic>();
            HTApplication.Instance.RevertBL = MockRepository.GenerateMock<IRevertBusinessLogic>();
            // QRDABL and RefreshBatch serve the batch commands, which are checked against
            // RefreshBatches rather than RefreshBL.Refresh.
            HTApplication.Instance.QRDABL = MockRepository.GenerateMock<IQRDABL>();
            HTApplication.Instance.RefreshBatch = MockRepository.GenerateMock<IRefreshBatchGridBL>();
        }

        /// <summary>
        /// Refresh takes no selection and is expected to forward straight to RefreshBL.Refresh.
        /// </summary>
        [Test]
        public void Test_Refresh()
        {
            HTApplication.Instance.Refresh();

            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// An empty selection must leave the medication matcher untouched and must not trigger a
        /// refresh.
        /// </summary>
        [Test]
        public void Test_Match_Medication_With_No_Selection()
        {
            // Expect is used here only to supply the return value. No test calls
            // VerifyAllExpectations, so whether the property is actually read is not verified,
            // except where a test asserts the read explicitly.
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.MatchMedication(default(int));

            // Arg<T>.Is.Anything makes the negative assertion cover every argument combination, so
            // any call at all fails the test.
            HTApplication.Instance.MatchMedicationBL.AssertWasNotCalled(m => m.MatchMedication(Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Two selected messages must also be refused: the medication match runs only for exactly
        /// one message, and nothing is refreshed.
        /// </summary>
        [Test]
        public void Test_Match_Medication_With_Multi_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetMedicationMessageWithIRem(),
                MessageTestHelper.GetMedicationMessageWithIRem()
            });

            HTApplication.Instance.MatchMedication(default(int));

            HTApplication.Instance.MatchMedicationBL.AssertWasNotCalled(m => m.MatchMedication(Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// With exactly one selected message, the application is expected to pass that message's
        /// queue id and the given int to MatchMedication, then refresh.
        /// </summary>
        [Test]
        public void Test_Match_Medication_With_Single_Selection()
        {
            // The expected first argument is null, the queue id the test expects the application
            // to read from the helper's message. The stub returns a Changed result so the
            // application has a result to inspect.
            HTApplication.Instance.MatchMedicationBL.Expect(m => m.MatchMedication(null, default(int))).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetMedicationMessageWithIRem()
            });

            HTApplication.Instance.MatchMedication(default(int));

            // The assertion matches only when the string argument is null and the int is 0
            // (default(int)). A different id taken from the message, or a changed int, fails it.
            HTApplication.Instance.MatchMedicationBL.AssertWasCalled(m => m.MatchMedication(null, default(int)));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Lab-order matching follows the same no-selection rule as medication: no business-logic
        /// call and no refresh.
        /// </summary>
        [Test]
        public void Test_Match_Lab_Order_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.MatchLabOrder(default(int));

            HTApplication.Instance.MatchLabOrderBL.AssertWasNotCalled(m => m.MatchLabOrder(Arg<List<string>>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Two lab messages are rejected as well, so the lab-order path also needs exactly one
        /// selected message.
        /// </summary>
        [Test]
        public void Test_Match_Lab_Order_With_Multi_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetLabMessageWithIRem(),
                MessageTestHelper.GetLabMessageWithIRem()
            });

            HTApplication.Instance.MatchLabOrder(default(int));

            HTApplication.Instance.MatchLabOrderBL.AssertWasNotCalled(m => m.MatchLabOrder(Arg<List<string>>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Unlike medication matching, lab-order matching receives its queue ids as a list. The
        /// single-selection case is expected to produce a one-element list.
        /// </summary>
        [Test]
        public void Test_Match_Lab_Order_With_Single_Selection()
        {
            // The list holds one null entry, standing for the queue id of the one helper message.
            // The mock call matches only if the list the application builds matches this one under
            // Rhino Mocks' argument comparison.
            var queueIdList = new List<string> { null };
            HTApplication.Instance.MatchLabOrderBL.Expect(m => m.MatchLabOrder(queueIdList, default(int))).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetLabMessageWithIRem()
            });

            HTApplication.Instance.MatchLabOrder(default(int));

            HTApplication.Instance.MatchLabOrderBL.AssertWasCalled(m => m.MatchLabOrder(queueIdList, default(int)));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Allergy matching is checked with the same three selection sizes: zero, two and one.
        /// </summary>
        [Test]
        public void Test_Match_Allergy_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.MatchAllergy(default(int));

            HTApplication.Instance.MatchAllergyBL.AssertWasNotCalled(m => m.MatchAllergy(Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Two messages are selected, and the allergy matcher must not be called and no refresh may
        /// happen.
        /// </summary>
        [Test]
        public void Test_Match_Allergy_With_Multi_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetLabMessageWithIRem(),
                MessageTestHelper.GetLabMessageWithIRem()
            });

            HTApplication.Instance.MatchAllergy(default(int));

            HTApplication.Instance.MatchAllergyBL.AssertWasNotCalled(m => m.MatchAllergy(Arg<string>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// With one allergy message selected, MatchAllergy should receive the message's null queue
        /// id and 0, followed by a refresh.
        /// </summary>
        [Test]
        public void Test_Match_Allergy_With_Single_Selection()
        {
            HTApplication.Instance.MatchAllergyBL.Expect(m => m.MatchAllergy(null, default(int))).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetAllergyMessageWithIRem()
            });

            HTApplication.Instance.MatchAllergy(default(int));

            HTApplication.Instance.MatchAllergyBL.AssertWasCalled(m => m.MatchAllergy(null, default(int)));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Provider matching takes only a list of queue ids and no extra int. An empty selection
        /// must still skip both the call and the refresh.
        /// </summary>
        [Test]
        public void Test_Match_Provider_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.MatchProvider();

            HTApplication.Instance.MatchProviderBL.AssertWasNotCalled(m => m.MatchProvider(Arg<List<string>>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Only the empty and single-selection cases are covered for provider matching, so no rule
        /// for two or more messages is asserted here.
        /// </summary>
        [Test]
        public void Test_Match_Provider()
        {
            // The one helper message is expected to produce a list holding a single null id, the
            // same shape used for the lab-order list.
            var queueIds = new List<string> { null };
            HTApplication.Instance.MatchProviderBL.Expect(m => m.MatchProvider(queueIds)).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetAllergyMessageWithIRem()
            });

            HTApplication.Instance.MatchProvider();

            HTApplication.Instance.MatchProviderBL.AssertWasCalled(m => m.MatchProvider(queueIds));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Location matching mirrors provider matching: a list-of-ids call, skipped entirely when
        /// nothing is selected.
        /// </summary>
        [Test]
        public void Test_Match_Location_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.MatchLocation();

            HTApplication.Instance.MatchLocationBL.AssertWasNotCalled(m => m.MatchLocation(Arg<List<string>>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// The message kind does not matter to this assertion. An allergy helper message is used,
        /// and only its queue id reaches MatchLocation.
        /// </summary>
        [Test]
        public void Test_Match_Location()
        {
            var queueIds = new List<string> { null };
            HTApplication.Instance.MatchLocationBL.Expect(m => m.MatchLocation(queueIds)).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetAllergyMessageWithIRem()
            });

            HTApplication.Instance.MatchLocation();

            HTApplication.Instance.MatchLocationBL.AssertWasCalled(m => m.MatchLocation(queueIds));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Category matching is skipped, along with the refresh, when the selection is empty.
        /// </summary>
        [Test]
        public void Test_Match_Categories_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.MatchCategories();

            HTApplication.Instance.MatchCategoriesBL.AssertWasNotCalled(m => m.MatchCategories(Arg<List<string>>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// A medication helper message is selected, and MatchCategories is expected to receive the
        /// one-element id list before the refresh.
        /// </summary>
        [Test]
        public void Test_Match_Categories()
        {
            var queueIds = new List<string> { null };
            HTApplication.Instance.MatchCategoriesBL.Expect(m => m.MatchCategories(queueIds)).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetMedicationMessageWithIRem()
            });

            HTApplication.Instance.MatchCategories();

            HTApplication.Instance.MatchCategoriesBL.AssertWasCalled(m => m.MatchCategories(queueIds));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Person matching can chain into lab-order matching, so the empty case asserts that
        /// neither matcher runs and no refresh happens.
        /// </summary>
        [Test]
        public void Test_Match_Person_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.MatchPerson();

            HTApplication.Instance.MatchPersonBL.AssertWasNotCalled(m => m.MatchPerson(Arg<List<string>>.Is.Anything));
            // This extra check guards the chained lab-order call, which must not fire when the
            // person match itself never ran.
            HTApplication.Instance.MatchLabOrderBL.AssertWasNotCalled(l => l.MatchLabOrder(Arg<List<string>>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// When MatchPerson reports Changed, only the person match is expected. The lab-order
        /// matcher must stay uncalled, and the grid still refreshes.
        /// </summary>
        [Test]
        public void Test_Match_Person_Where_Result_Is_Success()
        {
            var queueIds = new List<string> { null };
            HTApplication.Instance.MatchPersonBL.Expect(m => m.MatchPerson(queueIds)).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetMedicationMessageWithIRem()
            });

            HTApplication.Instance.MatchPerson();

            HTApplication.Instance.MatchPersonBL.AssertWasCalled(m => m.MatchPerson(queueIds));
            HTApplication.Instance.MatchLabOrderBL.AssertWasNotCalled(l => l.MatchLabOrder(Arg<List<string>>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// When MatchPerson returns the MatchedLabOrder status, the application is expected to
        /// follow up with MatchLabOrder on the same queue ids.
        /// </summary>
        [Test]
        public void Test_Match_Person_Where_Result_Is_Match_Lab_Order()
        {
            var queueIds = new List<string> { null };
            // This status is what selects the chained path.
            // Test_Match_Person_Where_Result_Is_Success returns Changed instead and expects no
            // lab-order call.
            HTApplication.Instance.MatchPersonBL.Expect(m => m.MatchPerson(queueIds)).Return(new MatchChangeResult { Status = MatchChangeStatus.MatchedLabOrder });
            // The follow-up call is expected to pass the same one-element id list and the literal
            // -1 as its int argument, rather than a value supplied by the caller.
            HTApplication.Instance.MatchLabOrderBL.Expect(m => m.MatchLabOrder(queueIds, -1)).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetMedicationMessageWithIRem()
            });

            HTApplication.Instance.MatchPerson();

            HTApplication.Instance.MatchPersonBL.AssertWasCalled(m => m.MatchPerson(queueIds));
            HTApplication.Instance.MatchLabOrderBL.AssertWasCalled(l => l.MatchLabOrder(queueIds, -1));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Delete with an empty selection must not reach DeleteBL and must not refresh.
        /// </summary>
        [Test]
        public void Test_Delete_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            HTApplication.Instance.Delete();

            HTApplication.Instance.DeleteBL.AssertWasNotCalled(m => m.Delete(Arg<List<string>>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Delete is not stubbed because it is checked only through AssertWasCalled. Its return
        /// value, if any, falls back to the dynamic mock's default.
        /// </summary>
        [Test]
        public void Test_Delete()
        {
            // The one selected medication message is expected to reach Delete as a one-element
            // list holding a null id.
            var queueIds = new List<string> { null };
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                MessageTestHelper.GetMedicationMessageWithIRem()
            });

            HTApplication.Instance.Delete();

            HTApplication.Instance.DeleteBL.AssertWasCalled(d => d.Delete(queueIds));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// The auto-match-all command is expected to pull every message from the grid, hand them to
        /// AutoMatch and push the returned matches back to the grid with SetAutoMatches, then
        /// refresh.
        /// </summary>
        [Test]
        public void Test_Auto_Match_All()
        {
            var messages = new List<IMessage>();
            var autoMatches = new List<AutoMatchID>();
            HTApplication.Instance.GridUI.Expect(g => g.GetAllMessages()).Return(messages);
            // The same list instances are threaded through the stubs, so the assertions below
            // confirm that the application passes each call's output on to the next call.
            HTApplication.Instance.AutoMatchBL.Expect(a => a.AutoMatch(messages)).Return(autoMatches);

            HTApplication.Instance.AutoMatchAll();

            // These assertions check that each call happened, not the order in which the calls
            // happened.
            HTApplication.Instance.GridUI.AssertWasCalled(g => g.GetAllMessages());
            HTApplication.Instance.AutoMatchBL.AssertWasCalled(a => a.AutoMatch(messages));
            HTApplication.Instance.GridUI.AssertWasCalled(g => g.SetAutoMatches(autoMatches));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// The selected variant takes its messages from MessageSelection instead of the grid and
        /// otherwise follows the same AutoMatch and SetAutoMatches path.
        /// </summary>
        [Test]
        public void Test_Auto_Match_Selected()
        {
            var messages = new List<IMessage>();
            var autoMatches = new List<AutoMatchID>();
            // The selection here is empty, yet AutoMatch is still expected to run and the grid to
            // refresh. Unlike the match commands, this command does not skip on an empty
            // selection.
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(messages);
            HTApplication.Instance.AutoMatchBL.Expect(a => a.AutoMatch(messages)).Return(autoMatches);

            HTApplication.Instance.AutoMatchSelected();

            HTApplication.Instance.AutoMatchBL.AssertWasCalled(a => a.AutoMatch(messages));
            HTApplication.Instance.GridUI.AssertWasCalled(g => g.SetAutoMatches(autoMatches));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Marking all invalid placer numbers passes every grid message to MarkInvalidPlacerNumbers
        /// and then refreshes, even though the list here is empty.
        /// </summary>
        [Test]
        public void Test_Mark_All_Invalid_Placer_Numbers()
        {
            var messages = new List<IMessage>();
            HTApplication.Instance.GridUI.Expect(g => g.GetAllMessages()).Return(messages);

            HTApplication.Instance.MarkAllInvalidPlacerNumbers();

            HTApplication.Instance.GridUI.AssertWasCalled(g => g.GetAllMessages());
            HTApplication.Instance.MarkInvalidBL.AssertWasCalled(m => m.MarkInvalidPlacerNumbers(messages));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// The selected variant uses the same business-logic call with the selection's list. With
        /// an empty selection it is still expected to call it and refresh.
        /// </summary>
        [Test]
        public void Test_Mark_Selected_Invalid_Placer_Numbers()
        {
            var messages = new List<IMessage>();
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(messages);

            HTApplication.Instance.MarkSelectedInvalidPlacerNumbers();

            HTApplication.Instance.MarkInvalidBL.AssertWasCalled(m => m.MarkInvalidPlacerNumbers(messages));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Revert-all follows the same pattern as the other all-messages commands: GetAllMessages,
        /// then Revert with that exact list, then Refresh.
        /// </summary>
        [Test]
        public void Test_Revert_All()
        {
            var messages = new List<IMessage>();
            HTApplication.Instance.GridUI.Expect(g => g.GetAllMessages()).Return(messages);

            HTApplication.Instance.RevertAll();

            HTApplication.Instance.GridUI.AssertWasCalled(g => g.GetAllMessages());
            HTApplication.Instance.RevertBL.AssertWasCalled(m => m.Revert(messages));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Revert-selected also proceeds on an empty selection. Revert must receive the very list
        /// the selection returned.
        /// </summary>
        [Test]
        public void Test_Revert_Selected()
        {
            var messages = new List<IMessage>();
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(messages);

            HTApplication.Instance.RevertSelected();

            HTApplication.Instance.RevertBL.AssertWasCalled(m => m.Revert(messages));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// External-system matching takes a single queue id string. An empty selection must produce
        /// neither the call nor a refresh.
        /// </summary>
        [Test]
        public void Test_Match_External_System_With_Empty_Selection()
        {
            var list = new List<IMessage>();
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(list);

            HTApplication.Instance.MatchExternalSystem();

            HTApplication.Instance.MatchExternalSystemBL.AssertWasNotCalled(m => m.MatchExternalSystem(Arg<string>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Two selected messages must be refused as well, so this command also requires exactly one
        /// selected message.
        /// </summary>
        [Test]
        public void Test_Match_External_System_With_Multi_Selection()
        {
            var list = new List<IMessage>
            {
                MessageTestHelper.GetLabMessageWithIRem(),
                MessageTestHelper.GetLabMessageWithIRem()
            };
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(list);

            HTApplication.Instance.MatchExternalSystem();

            HTApplication.Instance.MatchExternalSystemBL.AssertWasNotCalled(m => m.MatchExternalSystem(Arg<string>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// With one lab message selected, MatchExternalSystem is expected to receive that message's
        /// null queue id, followed by a refresh.
        /// </summary>
        [Test]
        public void Test_Match_External_System()
        {
            var list = new List<IMessage>
            {
                MessageTestHelper.GetLabMessageWithIRem()
            };
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(list);
            // The stubbed Changed result gives the application a non-null MatchChangeResult to
            // read after the call.
            HTApplication.Instance.MatchExternalSystemBL.Expect(m => m.MatchExternalSystem(null)).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });

            HTApplication.Instance.MatchExternalSystem();

            HTApplication.Instance.MatchExternalSystemBL.AssertWasCalled(m => m.MatchExternalSystem(null));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Committing needs no selection setup here. The tests expect the application to delegate
        /// straight to AppCommitBL and then refresh.
        /// </summary>
        [Test]
        public void Test_Commit_Selected()
        {
            HTApplication.Instance.CommitSelected();

            HTApplication.Instance.AppCommitBL.AssertWasCalled(a => a.CommitSelected());
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// CommitAll is checked the same way as CommitSelected, through the CommitAll member of the
        /// same business logic.
        /// </summary>
        [Test]
        public void Test_Commit_All()
        {
            HTApplication.Instance.CommitAll();

            HTApplication.Instance.AppCommitBL.AssertWasCalled(a => a.CommitAll());
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Orphaning accepts a two-message selection, unlike the single-message match commands, and
        /// must receive that same list.
        /// </summary>
        [Test]
        public void Test_Orphan_Records()
        {
            var messages = new List<IMessage>
            {
                MessageTestHelper.GetLabMessageWithIRem(),
                MessageTestHelper.GetLabMessageWithIRem()
            };
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(messages);

            HTApplication.Instance.OrphanRecords();

            HTApplication.Instance.OrphanBL.AssertWasCalled(o => o.OrphanRecords(messages));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// Lab-test matching carries a string and two ints in addition to the ids. An empty
        /// selection must still block both the call and the refresh.
        /// </summary>
        [Test]
        public void Test_MatchLabTest_With_No_Selection()
        {
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>());

            // The caller's values are passed as string.Empty and zeros, so the single-selection
            // test can match them exactly on the business-logic call.
            HTApplication.Instance.MatchLabTest(string.Empty, default(int), default(int));

            HTApplication.Instance.MatchLabTestBL.AssertWasNotCalled(m => m.MatchLabTest(Arg<List<string>>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// One selected lab message should produce a single call carrying the one-element id list
        /// and the caller's string and two ints unchanged, then a refresh.
        /// </summary>
        [Test]
        public void Test_MatchLabTest_With_Single_Selection()
        {
            // The list with a single null entry is the id list the test expects to be built from
            // the one selected message.
            var queueIdList = new List<string> { null };
            var message = MessageTestHelper.GetLabMessageWithIRem();
            HTApplication.Instance.MatchLabTestBL.Expect(m => m.MatchLabTest(queueIdList, string.Empty, default(int), default(int))).Return(new MatchChangeResult { Status = MatchChangeStatus.Changed });
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                message
            });

            HTApplication.Instance.MatchLabTest(string.Empty, default(int), default(int));

            HTApplication.Instance.MatchLabTestBL.AssertWasCalled(m => m.MatchLabTest(queueIdList, string.Empty, default(int), default(int)));
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }

        /// <summary>
        /// The same message instance appears twice in the selection. The count of two is what
        /// blocks the call here, not two different messages.
        /// </summary>
        [Test]
        public void Test_MatchLabTest_With_Multi_Selection()
        {
            var message = MessageTestHelper.GetLabMessageWithIRem();
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                message,
                message
            });

            HTApplication.Instance.MatchLabTest(string.Empty, default(int), default(int));

            HTApplication.Instance.MatchLabTestBL.AssertWasNotCalled(m => m.MatchLabTest(Arg<List<string>>.Is.Anything, Arg<string>.Is.Anything, Arg<int>.Is.Anything, Arg<int>.Is.Anything));
            HTApplication.Instance.RefreshBL.AssertWasNotCalled(r => r.Refresh());
        }

        /// <summary>
        /// Creating a clinical summary is a batch operation, so the test expects the batch grid
        /// refresh (RefreshBatches) rather than RefreshBL.Refresh.
        /// </summary>
        [Test]
        public void Test_New_Clinical_Summary()
        {
            HTApplication.Instance.CreateNewClinicalSummary();

            HTApplication.Instance.ClinicalSummaryBL.AssertWasCalled(c => c.CreateNewClinicalSummary());
            HTApplication.Instance.RefreshBatch.AssertWasCalled(r => r.RefreshBatches());
        }

        /// <summary>
        /// RefreshBatches on the application is expected to forward to the batch refresh business
        /// logic and nothing else.
        /// </summary>
        [Test]
        public void Test_Refresh_Batches()
        {
            HTApplication.Instance.RefreshBatches();

            HTApplication.Instance.RefreshBatch.AssertWasCalled(r => r.RefreshBatches());
        }

        /// <summary>
        /// Creating a QRDA batch follows the same path as the clinical summary: the creation call,
        /// then RefreshBatches.
        /// </summary>
        [Test]
        public void Test_New_QRDA()
        {
            HTApplication.Instance.CreateNewQRDA();

            HTApplication.Instance.QRDABL.AssertWasCalled(c => c.CreateNewQRDA());
            HTApplication.Instance.RefreshBatch.AssertWasCalled(r => r.RefreshBatches());
        }

        /// <summary>
        /// Finishing batches reads the batch selection mediator, passes its list to FinishBatches
        /// and refreshes the batch grid.
        /// </summary>
        [Test]
        public void Test_Finish_Batches()
        {
            var selection = new List<IBatch>();
            HTApplication.Instance.BatchSelection.Expect(s => s.SelectedMessages).Return(selection);

            HTApplication.Instance.FinishSelectedBatches();

            // Unlike the message tests, this test explicitly asserts that the selection property
            // was read, since Expect alone is never verified here.
            HTApplication.Instance.BatchSelection.AssertWasCalled(s => s.SelectedMessages);
            HTApplication.Instance.BatchProcessingBL.AssertWasCalled(b => b.FinishBatches(selection));
            HTApplication.Instance.RefreshBatch.AssertWasCalled(r => r.RefreshBatches());
        }

        /// <summary>
        /// Lab-provider matching takes an int alongside the ids. Two selected messages, here the
        /// same instance twice, must not reach MatchLabProvider.
        /// </summary>
        [Test]
        public void Test_Match_Lab_Provider_With_Multiple_Selection()
        {
            var message = MessageTestHelper.GetLabMessageWithIRem();
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                message,
                message
            });

            HTApplication.Instance.MatchLabProvider(default(int));

            // Only the business-logic call is checked in this case. Whether a refresh happens with
            // a multi-selection is left unasserted.
            HTApplication.Instance.MatchProviderBL.AssertWasNotCalled(m => m.MatchLabProvider(Arg<List<string>>.Is.Anything, Arg<int>.Is.Anything));
        }

        /// <summary>
        /// A single lab message is expected to produce a MatchLabProvider call with the one-element
        /// id list and 0, followed by a refresh.
        /// </summary>
        [Test]
        public void Test_Match_Lab_Provider()
        {
            var message = MessageTestHelper.GetLabMessageWithIRem();
            var queueIds = new List<string> { null };
            HTApplication.Instance.MessageSelection.Expect(m => m.SelectedMessages).Return(new List<IMessage>
            {
                message
            });
            // The stub returns a MatchChangeResult whose Status is left unset, and the test still
            // expects the refresh below.
            HTApplication.Instance.MatchProviderBL.Expect(m => m.MatchLabProvider(queueIds, default(int))).Return(new MatchChangeResult());

            HTApplication.Instance.MatchLabProvider(default(int));

            HTApplication.Instance.MatchProviderBL.AssertWasCalled(m => m.MatchLabProvider(queueIds, default(int)));
            // Refresh is asserted through RefreshBL, the same message-grid refresh checked by the
            // other single-selection match tests.
            HTApplication.Instance.RefreshBL.AssertWasCalled(r => r.Refresh());
        }
    }
}
