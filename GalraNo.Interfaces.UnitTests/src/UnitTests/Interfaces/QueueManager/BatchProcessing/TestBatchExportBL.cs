/*
 * Unit tests for BatchExportBL, which is built from a quality-reports repository and a
 * proceed-input object; both are Rhino Mocks stubs created fresh before every test. The tests
 * check that the constructor rejects a null for either dependency. They check that StartProcessing
 * and FinishProcessing turn an exception from the repository into a Failure result whose Error
 * text carries the exception message. They also check that GetBatchProcessStateForBatch tallies
 * the state strings the repository returns for one batch. Helper methods build patient lists and
 * state-name lists.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using Rhino.Mocks;
using Rhino.Mocks.Constraints;


namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    [TestFixture]
    public class TestBatchExportBL
    {
        #region Fields
        /// <summary>
        /// Fixed identifier strings that are passed straight through to StartProcessing; their
        /// values matter only as arguments the mocked repository call is matched against.
        /// </summary>
        string enterpriseId = "80";
        string practiceId = "221";
        string userId = "854";
        string agentName = "myAgent";
        string batchName = "batch1234";
        string reason = "ThisIs A Reason";
        string behalfOfProvider = "12568";
        private BatchExportBL sut;
        private IQualityReportsRepository repository;
        private IQualityReportingProceedInput proceedInput;
        #endregion
        #region Setup / Teardown

        /// <summary>
        /// Runs before each test, so expectations recorded on one test's mocks never carry into
        /// another test.
        /// </summary>
        [SetUp]
        public void SetUp()
        {
            repository = MockRepository.GenerateMock<IQualityReportsRepository>();
            proceedInput = MockRepository.GenerateMock<IQualityReportingProceedInput>();
            sut = new BatchExportBL(repository, proceedInput);
        }

        #endregion
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_BL_Throws_Exception()
        {
            // The assignment only triggers the constructor; the ExpectedException attribute makes
            // the test pass only if ArgumentNullException is thrown here.
            sut = new BatchExportBL(null, proceedInput);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Proceed_Input_Throws_Exception()
        {
            sut = new BatchExportBL(repository, null);
        }



        [Test]
        public void Test_Start_Proccessing_Handles_Unexpected_Exception()
        {
            // Forces the patient lookup for this enterprise and practice to throw, so
            // StartProcessing must catch the exception and return a result instead of letting it
            // propagate.
            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPractice(enterpriseId, practiceId))
                .Throw(new Exception("Alligator"));
            var result = sut.StartProcessing(enterpriseId, practiceId, reason, behalfOfProvider, userId, agentName, batchName);
            Assert.AreEqual(result.Status, StartStatus.Failure);
            // Contains is used rather than equality, so the Error text may wrap the exception
            // message with other wording.
            Assert.IsTrue(result.Error.Contains("Alligator"));
        }

        [Test]
        public void Test_Get_Batch_Process_State_For_Batch_1()
        {
            Guid batchId = Guid.NewGuid();
            // Six entries: Failed three times, Finished twice, Pending once. They should yield
            // Size 6, Failures 3, Pending 1 and Successes 2, which shows that Finished is counted
            // as a success.
            List<string> finishedStates = new List<string>{QueueEntryState.State.Failed.ToString(),
                                                           QueueEntryState.State.Finished.ToString(),
                                                           QueueEntryState.State.Failed.ToString(),
                                                           QueueEntryState.State.Pending.ToString(),
                                                           QueueEntryState.State.Finished.ToString(),
                                                           QueueEntryState.State.Failed.ToString()};

            // States come back as enum names produced by ToString, so the counting code has to
            // match these strings.
            repository.Expect(r => r.GetAllMessageStatesForBatch(batchId)).Return(finishedStates);
            var state = sut.GetBatchProcessStateForBatch(batchId);
            Assert.AreEqual(state.Size, 6);
            Assert.AreEqual(state.Failures, 3);
            Assert.AreEqual(state.Pending, 1);
            Assert.AreEqual(state.Successes, 2);
        }

        [Test]
        public void Test_Get_Batch_Process_State_For_Batch_2()
        {
            Guid batchId = Guid.NewGuid();
            // Seven entries with no Failed: Pending four times and Finished three times, expected
            // as Size 7, Failures 0, Pending 4 and Successes 3.
            List<string> finishedStates = new List<string>{QueueEntryState.State.Pending.ToString(),
                                                           QueueEntryState.State.Finished.ToString(),
                                                           QueueEntryState.State.Pending.ToString(),
                                                           QueueEntryState.State.Pending.ToString(),
                                                           QueueEntryState.State.Finished.ToString(),
                                                           QueueEntryState.State.Finished.ToString(),
                                                           QueueEntryState.State.Pending.ToString()};

            repository.Expect(r => r.GetAllMessageStatesForBatch(batchId)).Return(finishedStates);
            var state = sut.GetBatchProcessStateForBatch(batchId);
            Assert.AreEqual(state.Size, 7);
            Assert.AreEqual(state.Failures, 0);
            Assert.AreEqual(state.Pending, 4);
            Assert.AreEqual(state.Successes, 3);
        }

        [Test]
        public void Test_Finish_Processing_Handles_Unexpected_Exception()
        {
            Guid batchId = Guid.NewGuid();
            // The test relies on FinishProcessing reading the batch's message states through this
            // call; the thrown exception must come back as a Failure result.
            repository.Expect(r => r.GetAllMessageStatesForBatch(batchId))
                .Throw(new Exception("Crocodile"));
            var result = sut.FinishProcessing(batchId);
            Assert.AreEqual(result.Status, FinishStatus.Failure);
            Assert.IsTrue(result.Error.Contains("Crocodile"));
        }

        #region Helper Methods
        /// <summary>
        /// Builds three patients whose PersonId values are "1", "2" and "3".
        /// </summary>
        private List<Patient> GetPatientList()
        {
            return new List<Patient> { CreatePatientWithId("1"), CreatePatientWithId("2"), CreatePatientWithId("3") };
            
        }

        private Patient CreatePatientWithId(string id)
        {
            return new Patient { PersonId = id };
        }

        /// <summary>
        /// One entry for each of Pending, Finished and Failed, so the batch still has unfinished
        /// work.
        /// </summary>
        private List<string> GetUnFinishedStateList()
        {
            return new List<string> { QueueEntryState.State.Pending.ToString(),QueueEntryState.State.Finished.ToString(),QueueEntryState.State.Failed.ToString() };
        }


        /// <summary>
        /// Three Finished entries, a batch in which every message has succeeded.
        /// </summary>
        private List<string> GetFinishedStateList()
        {
            return new List<string> { QueueEntryState.State.Finished.ToString(),
                                      QueueEntryState.State.Finished.ToString(),
                                      QueueEntryState.State.Finished.ToString()};
        }
        #endregion
    }
}
