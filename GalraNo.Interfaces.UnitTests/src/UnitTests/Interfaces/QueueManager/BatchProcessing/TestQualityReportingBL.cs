/*
 * Unit tests for QualityReportingBL that replace its repository, proceed-input and
 * agent-parameter-builder dependencies with Rhino Mocks doubles and check the results it returns.
 * SetUp builds fresh mocks and a new subject before every test, so expectations from one test
 * never reach another. The tests cover constructor null checks, delegation of proceed-status
 * queries, StartProcessing on empty, two-patient and failing patient lookups, how queue-entry
 * states are tallied into a BatchProcessState, and FinishProcessing turning a repository exception
 * into an error result.
 */
#region Namespaces

using System;
using System.Collections.Generic;
using System.Linq;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.UI.BatchProcessing;

using NUnit.Framework;
using Rhino.Mocks;

#endregion

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    /// <summary>
    /// NUnit creates one instance of this fixture, so the field initializers below run once while
    /// SetUp runs before each test.
    /// </summary>
    [TestFixture]
    public class TestQualityReportingBL
    {
        #region Instance Data

        /// <summary>
        /// Subject under test, rebuilt in SetUp from the three mocks declared after it.
        /// </summary>
        private QualityReportingBL sut;
        private IQualityReportsRepository repository;
        private IQualityReportingProceedInput proceedInput;
        private IAgentParameterBuilder agentParameterBuilder;
        private string enterpriseId = "80";
        private string practiceId = "221";
        private string userId = "854";
        private string agentName = "myAgent";
        private string batchName = "batch1234";
        /// <summary>
        /// Formatted with the current culture when the fixture is constructed. The same strings are
        /// passed both to the subject and to the mock expectations, so their exact text never
        /// affects a match.
        /// </summary>
        private string fromDate = DateTime.Now.ToString();
        private string toDate = DateTime.Now.AddDays(1).ToString();

        #endregion

        #region Setup

        [SetUp]
        public void SetUp()
        {
            repository       = MockRepository.GenerateMock<IQualityReportsRepository>();
            proceedInput     = MockRepository.GenerateMock<IQualityReportingProceedInput>();
            agentParameterBuilder = MockRepository.GenerateMock<IAgentParameterBuilder>();
            // Every test starts from this instance unless it assigns its own, as the constructor
            // tests do.
            sut              = new QualityReportingBL(repository, proceedInput,  agentParameterBuilder);
        }

        #endregion

        #region Tests

        /// <summary>
        /// Each constructor test passes null for exactly one dependency and passes only if the
        /// constructor throws ArgumentNullException.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_BL_Throws_Exception()
        {
            sut = new QualityReportingBL(null, proceedInput,agentParameterBuilder);
        }

        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Proceed_Input_Throws_Exception()
        {
            sut = new QualityReportingBL(repository, null, agentParameterBuilder);
        }

        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Agent_Parameter_Builder_Throws_Exception()
        {
            sut = new QualityReportingBL(repository, proceedInput, null);
        }


        [Test]
        public void Test_Get_Agent_Names_Returns_Agent_Names_From_Repository()
        {
            // No Return value and no assertion are given, so this test only exercises GetAllAgents
            // against the repository mock.
            repository.Expect(r => r.GetAllQualityReportingAgentNames());
            sut.GetAllAgents();
        }

        [Test]
        public void Test_Start_Proceed_Returns_Start_Proceed_Status_From_ProceedInput()
        {
            // The stub matches only an argument of 0, so Ok comes back only if
            // GetStartProceedStatus asks for zero patients.
            proceedInput.Expect(p => p.GetStartInput(0)).Return(new ProceedStatus(Status.Ok, ""));

            ProceedStatus actual = sut.GetStartProceedStatus();

            Assert.AreEqual(actual.Status, Status.Ok);
        }

        [Test]
        public void Test_Start_Proccessing_Is_Successful_When_Not_Patients_Are_Found_Message_Is_In_The_Started_State()
        {

            List<Patient> patientList = new List<Patient> ();
            // With an empty list Count is 0, and the proceed input answers Error for that count.
            // The test still expects Started, so an Error here must not stop StartProcessing from
            // reporting Started.
            proceedInput.Expect(p => p.GetStartInput(patientList.Count)).Return(new ProceedStatus(Status.Error, ""));

            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(enterpriseId, practiceId, false)).Return(patientList);

            ProcessStartResult actual = sut.StartProcessing(enterpriseId, practiceId, userId, agentName, batchName, fromDate, toDate);

            Assert.AreEqual(actual.Status, StartStatus.Started);

        }


        /// <summary>
        /// Sets up the same case as the previous test, an empty patient list and an Error proceed
        /// status, and makes the same assertion.
        /// </summary>
        [Test]
        public void Test_Start_Proceeding_Returns_No_Patients_When_Repository_Returns_No_Patients()
        {
            List<Patient> patientList = new List<Patient>();
            proceedInput.Expect(p => p.GetStartInput(patientList.Count)).Return(new ProceedStatus(Status.Error, ""));

            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(enterpriseId, practiceId, false)).Return(patientList);

            ProcessStartResult actual     = sut.StartProcessing(enterpriseId, practiceId, userId, agentName, batchName, fromDate, toDate);

            Assert.AreEqual(actual.Status, StartStatus.Started);
        }



        [Test]
        public void Test_Start_Proccessing_Is_Successful_And_Gives_Result_Of_2_When_2_Patients_Are_Found()
        {
            // Expected batch parameter string for two patients. Each one gets a three-digit
            // sequence number followed by the delimiter, agentName and fromDate written together
            // with no delimiter between them, then the delimiter and toDate. Segments are joined
            // by the delimiter, so with D for the delimiter the result is
            // "001DmyAgent<from>D<to>D002DmyAgent<from>D<to>".
            string expectedParameters = string.Format("001{0}{1}{2}{0}{3}{0}002{0}{1}{2}{0}{3}",
                                                      BatchProcessingConstants.FieldEntryDelimiter,
                                                      agentName,
                                                      fromDate,
                                                      toDate);
            List<Patient> patientList = GetPatientList();
            // Count is 2 here, so this stub answers Ok only when the subject passes the patient
            // count.
            proceedInput.Expect(p => p.GetStartInput(patientList.Count )).Return(new ProceedStatus(Status.Ok, ""));

            List<string> agentparameterlist = new List<string>();

            agentparameterlist.Add(agentName);
            agentparameterlist.Add(fromDate);
            agentparameterlist.Add(toDate);

            // The builder is expected to return the agent name and the two dates in this order.
            // This same list is then expected as the last argument to the batch-creation call.
            agentParameterBuilder.Expect(a => a.BuildAgentParameters(agentName, fromDate, toDate)).Return(agentparameterlist);
            
            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(enterpriseId, practiceId, false)).Return(patientList);
            // The batch row is created only if every argument matches. That includes the QRDA
            // agent type and the SEND purpose as text. The return value is an all-default Guid.
            repository.Expect(r => r.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(
                           batchName, 
                           expectedParameters, 
                           userId, 
                           enterpriseId, 
                           practiceId,
                           agentName, 
                           BatchProcessingConstants.QRDAAgentType, 
                           Purpose.SEND.ToString(), 
                           patientList, 
                           agentparameterlist))
                      .Return(new Guid());

            ProcessStartResult actual = sut.StartProcessing(enterpriseId, practiceId, userId, agentName, batchName, fromDate, toDate); 

            Assert.AreEqual(actual.Status, StartStatus.Started);
            // ProcessingResult is expected to equal the number of patients found, which is 2 here.
            Assert.AreEqual(actual.ProcessingResult, 2);
        }


        [Test]
        public void Test_Start_Proccessing_Handles_Unexpected_Exception()
        {
            // The patient lookup throws, so StartProcessing has to catch the exception and return
            // it as an Error result rather than throw.
            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(enterpriseId, practiceId, false)).Throw(new Exception("Alligator"));

            ProcessStartResult actual = sut.StartProcessing(enterpriseId, practiceId, userId, agentName, batchName, fromDate, toDate);

            Assert.AreEqual(actual.Status, StartStatus.Error);
            // Only checks that the message text is contained, so added prefixes or stack details
            // still pass.
            Assert.IsTrue(actual.Error.Contains("Alligator"));
        }

       
        [Test]
        public void Test_Get_Batch_Process_State_For_Batch_1()
        {
            Guid batchId = Guid.NewGuid();
            List<string> unfinishedList = new List<string>();

            // Tally used below: three SENDING, two RECD, one NEW. The assertions count SENDING as
            // failures, NEW as pending and RECD as successes, and Size is the total of 6.
            unfinishedList.Add(QueueEntryState.State.SENDING.ToString());
            unfinishedList.Add(QueueEntryState.State.RECD.ToString());
            unfinishedList.Add(QueueEntryState.State.SENDING.ToString());
            unfinishedList.Add(QueueEntryState.State.NEW.ToString());
            unfinishedList.Add(QueueEntryState.State.RECD.ToString());
            unfinishedList.Add(QueueEntryState.State.SENDING.ToString());

            repository.Expect(r => r.GetAllMessageStatesForBatch(batchId)).Return(unfinishedList);

            BatchProcessState actual = sut.GetBatchProcessStateForBatch(batchId);

            Assert.AreEqual(actual.Size, 6);
            Assert.AreEqual(actual.Failures, 3);
            Assert.AreEqual(actual.Pending, 1);
            Assert.AreEqual(actual.Successes, 2);
        }

         [Test]
        public void Test_Get_Batch_Process_State_For_Batch_2()
         {
             Guid batchId = Guid.NewGuid();
             List<string> unfinishedList = new List<string>();

             // Four NEW and three RECD with no SENDING, which should give Size 7, Pending 4,
             // Successes 3 and Failures 0.
             unfinishedList.Add(QueueEntryState.State.NEW.ToString());
             unfinishedList.Add(QueueEntryState.State.RECD.ToString());
             unfinishedList.Add(QueueEntryState.State.NEW.ToString());
             unfinishedList.Add(QueueEntryState.State.NEW.ToString());
             unfinishedList.Add(QueueEntryState.State.RECD.ToString());
             unfinishedList.Add(QueueEntryState.State.RECD.ToString());
             unfinishedList.Add(QueueEntryState.State.NEW.ToString());


             repository.Expect(r => r.GetAllMessageStatesForBatch(batchId)).Return(unfinishedList);

             BatchProcessState actual = sut.GetBatchProcessStateForBatch(batchId);

             Assert.AreEqual(actual.Size, 7);
             Assert.AreEqual(actual.Failures, 0);
             Assert.AreEqual(actual.Pending, 4);
             Assert.AreEqual(actual.Successes, 3);
         }



         [Test]
         public void Test_Get_Finish_Proccessing_Status_Data()
         {
             // Unlike GetStartInput, the finish input takes no argument, so this stub matches any
             // call the subject makes.
             proceedInput.Expect(p => p.GetFinishInput()).Return(new ProceedStatus(Status.Ok,""));


             ProceedStatus result = sut.GetFinishProceedStatus();


             Assert.AreEqual(result.Status,Status.Ok);

         }
               
         [Test]
         public void Test_Finish_Processing_Handles_Unexpected_Exception()
         {
             Guid batchId = Guid.NewGuid();
             // FinishProcessing is expected to read the batch's message states. Making that read
             // throw checks that the exception is caught and that its message is carried in the
             // result's Error text.
             repository.Expect(r => r.GetAllMessageStatesForBatch(batchId)).Throw(new Exception("Crocodile"));

             ProcessFinishResult actual = sut.FinishProcessing(batchId);

             Assert.AreEqual(actual.Status, FinishStatus.Error);
             Assert.IsTrue(actual.Error.Contains("Crocodile"));
         }

        #endregion
      
        #region Functional Helpers

        /// <summary>
        /// Two patients with PersonIds "1" and "2". The count of 2 drives the start-input argument
        /// and the expected ProcessingResult.
        /// </summary>
        private  List<Patient> GetPatientList()
          {
                return new List<Patient>
                {
	                 CreatePatientWithId("1"),
	                 CreatePatientWithId("2")
                    };
          }

        private Patient CreatePatientWithId(string id)
        {
                return new Patient { PersonId = id };
        }

        /// <summary>
        /// One entry for each of the NEW, RECD and SENDING states.
        /// </summary>
        private List<string> GetUnFinishedStateList()
        {
            List<string> list = new List<string> 
				{
					 QueueEntryState.State.NEW.ToString(),
					 QueueEntryState.State.RECD.ToString(),
			         QueueEntryState.State.SENDING.ToString()
				};

            return list;
        }

        /// <summary>
        /// Three RECD entries, the state the batch-state tests count as a success.
        /// </summary>
        private List<string> GetFinishedStateList()
        {
            List<string> list = new List<string> 
				{
					 QueueEntryState.State.RECD.ToString(),
					 QueueEntryState.State.RECD.ToString(),
					 QueueEntryState.State.RECD.ToString()
				};

            return list;
        }

        #endregion
    }
}
