/*
 * Unit tests for ClinicalSummaryBL, which is expected to read user input through
 * IClinicalSummaryInput and then use IBatchProcessingRepository to load patients and create an
 * export batch. SetUp creates both collaborators as fresh Rhino Mocks, so each test scripts
 * GetInput and the repository calls, runs CreateNewClinicalSummary once, and then checks which
 * repository calls happened and what status came back. The cases cover null constructor arguments,
 * cancellation, a failing patient lookup, an empty patient list and the successful path.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing.ClinicalSummary
{
    using System;
    using System.Collections.Generic;
    using GalraNo.Interfaces.QueueManager.BatchProcessing;
    using GalraNo.Interfaces.QueueManager.BatchProcessing.ClinicalSummary;
    using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
    using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
    using GalraNo.Interfaces.QueueManager.Contracts.Database;
    using NUnit.Framework;
    using Rhino.Mocks;

    [TestFixture]
    public class TestClinicalSummaryBL
    {
        private ClinicalSummaryBL sut;
        private IBatchProcessingRepository repository;
        private IClinicalSummaryInput input;

        /// <summary>
        /// Fixed identifiers copied into every input built by GetInputResult, so expectations can
        /// compare against known values.
        /// </summary>
        private string enterpriseId = "80";
        private string practiceId = "221";
        private string userId = "854";

        private string agentName = "myAgent";
        private string batchName = "batch1234";
        private string reason = "ThisIs A Reason";
        private string behalfOfProvider = "12568";
        private List<Guid> locationsToExport = new List<Guid>();

        [SetUp]
        public void SetUp()
        {
            repository = MockRepository.GenerateMock<IBatchProcessingRepository>();
            input = MockRepository.GenerateMock<IClinicalSummaryInput>();
            // Puts one location into the list that GetInputResult hands to the business layer.
            locationsToExport.Add(Guid.Parse("1FF2F545-ED64-4F20-96AF-70DC8DED7F0A"));
            sut = new ClinicalSummaryBL(input, repository);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_BL_Throws_Exception()
        {
            // Only the repository is null here while the input mock is valid, so the exception
            // must come from the repository argument.
            sut = new ClinicalSummaryBL(input, null);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            sut = new ClinicalSummaryBL(null, repository);
        }

        [Test]
        public void Test_Create_New_Clinical_Summary_When_User_Cancels()
        {   
            // A cancelled result carries no other fields, and the business layer must stop before
            // any repository work.
            input.Expect(i => i.GetInput()).Return(GetCancelResult());

            var result = sut.CreateNewClinicalSummary();

            repository.AssertWasNotCalled(r => r.GetAllPatientsForEnterpriseAndPractice(MockRepository.GenerateMock<IClinicalSummaryInputResult>()));
            // Arg.Is.Anything for every argument makes this assertion fail if a batch was created
            // with any values at all.
            repository.AssertWasNotCalled(r => r.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything, 
                Arg<string>.Is.Anything, 
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<List<Patient>>.Is.Anything));

            Assert.AreEqual(result.Status, CreateStatus.Cancelled);
        }

        [Test]
        public void Test_Create_New_Clinical_Summary_Handles_Unexpected_Exception()
        {
            input.Expect(i => i.GetInput()).Return(GetInputResult());
            // The repository throws on the patient lookup, so the business layer's own error
            // handling, not the test runner, must turn the exception into a result.
            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPractice(Arg<IClinicalSummaryInputResult>.Is.Anything))
                .Throw(new Exception("Alligator"));

            var result = sut.CreateNewClinicalSummary();

            // The lookup must have been attempted, and the batch must not be created after it
            // fails.
            repository.AssertWasCalled(r => r.GetAllPatientsForEnterpriseAndPractice(Arg<IClinicalSummaryInputResult>.Is.Anything));
            repository.AssertWasNotCalled(r => r.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<List<Patient>>.Is.Anything));

            Assert.AreEqual(result.Status, CreateStatus.UnexpectedExceptionOccurred);
            // The exception's message must appear in Error, so the failure reason reaches the
            // caller.
            Assert.IsTrue(result.Error.Contains("Alligator"));
        }

        [Test]
        public void Test_Create_New_Clinical_Summary_Handles_Empty_Patient_List()
        {
            input.Expect(i => i.GetInput()).Return(GetInputResult());
            // An empty list, rather than an exception, must be reported as NoPatients and must not
            // lead to a batch being created.
            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPractice(GetInputResult()))
                .Return(new List<Patient>());
            
            var result = sut.CreateNewClinicalSummary();

            repository.AssertWasCalled(r => r.GetAllPatientsForEnterpriseAndPractice(Arg<IClinicalSummaryInputResult>.Is.Anything));
            repository.AssertWasNotCalled(r => r.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<string>.Is.Anything,
                Arg<List<Patient>>.Is.Anything));

            Assert.AreEqual(result.Status, CreateStatus.NoPatients);
        }

        [Test]
        public void Test_Create_New_Clinical_Summary()
        {   
            var expectedInput = GetInputResult();
            // Builds the expected parameter string with the real ParameterBuilder, so the test
            // passes only if the business layer derives its parameter the same way from the same
            // input.
            var expectedParameter = ParameterBuilder.CreateCCDAParameters(expectedInput);
            var expectedPatients = GetPatientList();
            // A fresh GUID proves that BatchId is taken from the repository's return value rather
            // than made up by the business layer.
            var expectedResult = Guid.NewGuid();

            input.Expect(i => i.GetInput()).Return(expectedInput);
            // Uses the same object that GetInput returns, so this expectation matches the input
            // the business layer received.
            repository.Expect(r => r.GetAllPatientsForEnterpriseAndPractice(expectedInput)).Return(expectedPatients);
            // The agent type and purpose are fixed values supplied by the business layer, while
            // the other string arguments come from the input's fields in this order.
            repository.Expect(r => r.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(expectedInput.BatchName,
                expectedParameter,
                expectedInput.UserId,
                expectedInput.EnterpriseId,
                expectedInput.PracticeId,
                expectedInput.AgentName,
                BatchProcessingConstants.BatchExportAgentType,
                Common.Purpose.ClinicalSummary.ToString(),
                expectedPatients)).Return(expectedResult);

            var result = sut.CreateNewClinicalSummary();

            repository.AssertWasCalled(r => r.GetAllPatientsForEnterpriseAndPractice(expectedInput));
            repository.AssertWasCalled(r => r.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(expectedInput.BatchName,
                expectedParameter,
                expectedInput.UserId,
                expectedInput.EnterpriseId,
                expectedInput.PracticeId,
                expectedInput.AgentName,
                BatchProcessingConstants.BatchExportAgentType,
                Common.Purpose.ClinicalSummary.ToString(),
                expectedPatients));

            Assert.AreEqual(result.Status, CreateStatus.Created);
            Assert.AreEqual(result.BatchId, expectedResult);
        }

        /// <summary>
        /// Only IsCancelled is set, so every other property keeps its default.
        /// </summary>
        private ClinicalSummaryInputResult GetCancelResult()
        {
            return new ClinicalSummaryInputResult
            {
                IsCancelled = true
            };
        }

        /// <summary>
        /// Builds a new object on each call from the fixture fields, with IsCancelled false so the
        /// business layer proceeds past the cancel check.
        /// </summary>
        private ClinicalSummaryInputResult GetInputResult()
        {
            return new ClinicalSummaryInputResult
            {
                AgentName = agentName,
                EnterpriseId = enterpriseId,
                BatchName = batchName,
                IsCancelled = false,
                OnBehalfOfProviderId = behalfOfProvider,
                PracticeId = practiceId,
                Reason = reason,
                LocationsToExport = locationsToExport,
                UserId = userId
            };
        }

        /// <summary>
        /// A one-patient list takes the business layer down the non-empty path to batch creation.
        /// </summary>
        private List<Patient> GetPatientList()
        {
            return new List<Patient>
                {
                    new Patient
                    {
                        PersonId = "55"
                    }
                };
        }
    }
}
