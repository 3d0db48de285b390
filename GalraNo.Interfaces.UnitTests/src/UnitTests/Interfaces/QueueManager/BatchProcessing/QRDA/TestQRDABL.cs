using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QRDA;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing.QRDA
{
    [TestFixture]
    public class TestQRDABL
    {
        /// <summary>
        /// Rebuilt in SetUp for each test; the null-argument tests overwrite it with their own
        /// construction attempt.
        /// </summary>
        private QRDABL sut;

        /// <summary>
        /// The four collaborators are passed to QRDABL in this order, and each constructor test
        /// nulls exactly one of them.
        /// </summary>
        private IQRDAInput input;
        private IBatchProcessingRepository batchProcessingRepository;
        private IAgentParameterBuilder parameterBuilder;
        private IAgentHQMFilteringBL hqmFiltering;

        /// <summary>
        /// The same instance is returned by the repository stub and expected in the batch-creation
        /// assertions, so the tests check that the fetched list is handed on as it was fetched.
        /// </summary>
        List<Patient> expectedPatientList;
        /// <summary>
        /// Empty but not null, which is enough to steer QRDABL onto the agent-parameters path; the
        /// null case is tested separately.
        /// </summary>
        List<string> expectedAgentParameters;

        /// <summary>
        /// These values feed GetInput and are then expected back as arguments to the repository, so
        /// every field must reach its call unchanged.
        /// </summary>
        private readonly string expectedAgentName = "Harley";
        private readonly string expectedBatchName = "Mixed";
        private readonly string expectedEnterpriseId = "1";
        /// <summary>
        /// The dates stay strings end to end; they go to the parameter builder and the repository
        /// exactly as given.
        /// </summary>
        private readonly string expectedFromDate = "1/2/56";
        private readonly string expectedToDate = "7/7/87";
        private readonly string expectedPracticeId = "2";
        private readonly string expectedUserId = "55";

        [SetUp]
        public void SetUp()
        {
            // GenerateMock builds dynamic mocks, so calls a test does not script return defaults
            // such as null or false instead of failing.
            input = MockRepository.GenerateMock<IQRDAInput>();
            batchProcessingRepository = MockRepository.GenerateMock<IBatchProcessingRepository>();
            parameterBuilder = MockRepository.GenerateMock<IAgentParameterBuilder>();
            hqmFiltering = MockRepository.GenerateMock<IAgentHQMFilteringBL>();

            expectedPatientList = GetPatientList();
            expectedAgentParameters = new List<string>();

            // Constructed from the mocks so that calls made on them can be stubbed and verified
            // afterwards.
            sut = new QRDABL(input, batchProcessingRepository, parameterBuilder, hqmFiltering);
        }

        /// <summary>
        /// The test passes only if the constructor throws ArgumentNullException; nothing after
        /// construction is checked.
        /// </summary>
        [Test]
        [ExpectedException(typeof (ArgumentNullException))]
        public void Test_Null_Input_Throws_Exception()
        {
            sut = new QRDABL(null, batchProcessingRepository, parameterBuilder, hqmFiltering);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Repository_Throws_Exception()
        {
            sut = new QRDABL(input, null, parameterBuilder, hqmFiltering);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Parameter_Builder_Throws_Exception()
        {
            sut = new QRDABL(input, batchProcessingRepository, null, hqmFiltering);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_HQM_Filtering_Throws_Exception()
        {
            sut = new QRDABL(input, batchProcessingRepository, parameterBuilder, null);
        }

        [Test]
        public void Test_Create_New_QRDA_When_User_Cancels()
        {
            // Only IsCancelled is set, so every other input field is null; cancelling must stop
            // the flow before any of them are used.
            input.Expect(i => i.GetInput()).Return(GetInputCancelled());

            var result = sut.CreateNewQRDA();

            Assert.AreEqual(result.Status, CreateStatus.Cancelled);

            // A cancel must not reach any of the three batch-creation calls.
            AssertNewHQMWasNotCalled();
            AssertCreateBatchWasNotCalled();
            AssertCreateBatchWithAgentParametersWasNotCalled();
        }

        [Test]
        public void Test_Create_New_QRDA_When_Patient_List_Is_Empty()
        {
            input.Expect(i => i.GetInput()).Return(GetInput());
            // A null list, not an empty one, is what this test uses to drive the NoPatients
            // status.
            batchProcessingRepository.Expect(b => 
                b.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(expectedEnterpriseId, expectedPracticeId, false)).Return(null);

            var result = sut.CreateNewQRDA();
            Assert.AreEqual(result.Status, CreateStatus.NoPatients);

            AssertNewHQMWasNotCalled();
            AssertCreateBatchWasNotCalled();
            AssertCreateBatchWithAgentParametersWasNotCalled();
        }

        [Test]
        public void Test_Create_New_QRDA_Handles_Unexpected_Exception()
        {
            input.Expect(i => i.GetInput()).Return(GetInput());
            // The exception comes from the patient lookup; CreateNewQRDA is expected to catch it
            // and report it instead of letting it escape.
            batchProcessingRepository.Expect(b => 
                b.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(expectedEnterpriseId, expectedPracticeId, false)).Throw(new Exception("Apple"));

            var result = sut.CreateNewQRDA();

            Assert.AreEqual(result.Status, CreateStatus.Unexpected);
            // Only checks that the exception message appears somewhere in Error, not the exact
            // text.
            Assert.IsTrue(result.Error.Contains("Apple"));
        }

        [Test]
        public void Test_Create_New_QRDA_With_HQM_Filtering()
        {
            input.Expect(i => i.GetInput()).Return(GetInput());
            batchProcessingRepository.Expect(b => 
                b.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(expectedEnterpriseId, expectedPracticeId, false)).Return(expectedPatientList);
            // Returning true selects the HQM path; BuildAgentParameters is left unscripted because
            // that path is not expected to depend on it.
            hqmFiltering.Expect(h => h.ShouldUseHQMFiltering(expectedAgentName)).Return(true);

            var result = sut.CreateNewQRDA();

            Assert.AreEqual(result.Status, CreateStatus.Success);

            // The HQM path must use only its own repository call and neither plain batch overload.
            AssertNewHqmWasCalled();
            AssertCreateBatchWasNotCalled();
            AssertCreateBatchWithAgentParametersWasNotCalled();
        }

        [Test]
        public void Test_Create_New_QRDA_Without_HQM_Filtering_When_Agent_Parameters_Are_Null()
        {
            input.Expect(i => i.GetInput()).Return(GetInput());
            batchProcessingRepository.Expect(b =>
                b.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(expectedEnterpriseId, expectedPracticeId, false)).Return(expectedPatientList);
            hqmFiltering.Expect(h => h.ShouldUseHQMFiltering(expectedAgentName)).Return(false);
            // A null parameter list must lead to the nine-argument overload without agent
            // parameters.
            parameterBuilder.Expect(a => a.BuildAgentParameters(expectedAgentName, expectedFromDate, expectedToDate)).Return(null);

            var result = sut.CreateNewQRDA();

            Assert.AreEqual(result.Status, CreateStatus.Success);

            AssertNewHQMWasNotCalled();
            AssertCreateBatchWasCalled();
            AssertCreateBatchWithAgentParametersWasNotCalled();
        }

        [Test]
        public void Test_Create_New_QRDA_Without_HQM_Filtering_When_Agent_Parameters_Are_Not_Null()
        {
            input.Expect(i => i.GetInput()).Return(GetInput());
            batchProcessingRepository.Expect(b =>
                b.GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(expectedEnterpriseId, expectedPracticeId, false)).Return(expectedPatientList);
            hqmFiltering.Expect(h => h.ShouldUseHQMFiltering(expectedAgentName)).Return(false);
            // Any non-null list, even this empty one, must lead to the ten-argument overload.
            parameterBuilder.Expect(a => a.BuildAgentParameters(expectedAgentName, expectedFromDate, expectedToDate)).Return(expectedAgentParameters);

            var result = sut.CreateNewQRDA();

            Assert.AreEqual(result.Status, CreateStatus.Success);

            AssertNewHQMWasNotCalled();
            AssertCreateBatchWasNotCalled();
            AssertCreateBatchWithAgentParametersWasCalled();
        }

        /// <summary>
        /// Gives the cancelled result used by the cancel test; no other fields are needed.
        /// </summary>
        private QRDAInputResult GetInputCancelled()
        {
            return new QRDAInputResult
            {
                IsCancelled = true
            };
        }

        /// <summary>
        /// Gives a complete, non-cancelled input whose values the assertion helpers later expect as
        /// call arguments.
        /// </summary>
        private QRDAInputResult GetInput()
        {
            return new QRDAInputResult
            {
                IsCancelled = false,
                AgentName = expectedAgentName,
                BatchName = expectedBatchName,
                EnterpriseId = expectedEnterpriseId,
                FromDate = expectedFromDate,
                PracticeId = expectedPracticeId,
                ToDate = expectedToDate,
                UserId = expectedUserId
            };
        }

        private void AssertNewHQMWasNotCalled()
        {
            // Arg<T>.Is.Anything matches any value, so this fails on any call to the
            // twelve-argument HQM method, whatever its arguments.
            batchProcessingRepository.AssertWasNotCalled(b => b.CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<IAgentParameterBuilder>.Is.Anything, Arg<List<Patient>>.Is.Anything));
        }

        private void AssertNewHqmWasCalled()
        {
            // Built with the real static ParameterBuilder and an empty third argument, so the
            // expected string follows the production format instead of being written out by hand.
            string expectedParameters = ParameterBuilder.CreateQRDAParameters(expectedFromDate, expectedToDate, string.Empty);

            batchProcessingRepository.AssertWasCalled(b => b.CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<IAgentParameterBuilder>.Is.Anything, Arg<List<Patient>>.Is.Anything));

            // GetArgumentsForCallsMadeOn yields one argument array per recorded call; First takes
            // the first call, and each index below matches a parameter position.
            object[] args = batchProcessingRepository.GetArgumentsForCallsMadeOn(b => b.CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<IAgentParameterBuilder>.Is.Anything, Arg<List<Patient>>.Is.Anything)).First();

            Assert.AreEqual(args[0], expectedBatchName);
            Assert.AreEqual(args[1], expectedParameters);
            Assert.AreEqual(args[2], expectedUserId);
            Assert.AreEqual(args[3], expectedEnterpriseId);
            Assert.AreEqual(args[4], expectedPracticeId);
            Assert.AreEqual(args[5], expectedAgentName);
            // The agent type constant and the enum member's name as a string are fixed values, not
            // taken from the input.
            Assert.AreEqual(args[6], BatchProcessingConstants.QRDAAgentType);
            Assert.AreEqual(args[7], Purpose.QRDAQualityMeasures_Real.ToString());
            Assert.AreEqual(args[8], expectedFromDate);
            Assert.AreEqual(args[9], expectedToDate);
            // The sut's own parameter builder mock is expected to be passed through as the
            // eleventh argument.
            Assert.AreEqual(args[10], parameterBuilder);
            Assert.AreEqual(args[11], expectedPatientList);
        }

        private void AssertCreateBatchWasNotCalled()
        {
            // Matches only the nine-argument overload; Rhino Mocks tells overloads apart by
            // signature, so a call to the ten-argument version does not trip this check.
            batchProcessingRepository.AssertWasNotCalled(b => b.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<List<Patient>>.Is.Anything));
        }

        private void AssertCreateBatchWasCalled()
        {
            string expectedParameters = ParameterBuilder.CreateQRDAParameters(expectedFromDate, expectedToDate, string.Empty);

            // Plain values in the expectation act as equality constraints, so every argument must
            // match exactly, including the shared patient list instance.
            batchProcessingRepository.AssertWasCalled(b => b.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(expectedBatchName, expectedParameters, expectedUserId,
                expectedEnterpriseId, expectedPracticeId, expectedAgentName, BatchProcessingConstants.QRDAAgentType, Purpose.QRDAQualityMeasures_Real.ToString(), expectedPatientList));
        }

        private void AssertCreateBatchWithAgentParametersWasNotCalled()
        {
            // The ten-argument overload is checked separately because the nine-argument assertion
            // cannot see it.
            batchProcessingRepository.AssertWasNotCalled(b => b.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<string>.Is.Anything,
                Arg<string>.Is.Anything, Arg<string>.Is.Anything, Arg<List<Patient>>.Is.Anything, Arg<List<string>>.Is.Anything));
        }

        private void AssertCreateBatchWithAgentParametersWasCalled()
        {
            string expectedParameters = ParameterBuilder.CreateQRDAParameters(expectedFromDate, expectedToDate, string.Empty);

            // Same as the nine-argument check but also requires the exact agent parameter list
            // returned by the builder stub.
            batchProcessingRepository.AssertWasCalled(b => b.CreateNewBatchAndAddIntrfQueueRowsAndReturnId(expectedBatchName, expectedParameters, expectedUserId,
                expectedEnterpriseId, expectedPracticeId, expectedAgentName, BatchProcessingConstants.QRDAAgentType, Purpose.QRDAQualityMeasures_Real.ToString(), expectedPatientList, expectedAgentParameters));
        }

        /// <summary>
        /// A single default Patient is enough to make the list non-null and non-empty; no patient
        /// fields are read by these tests.
        /// </summary>
        private List<Patient> GetPatientList()
        {
            return new List<Patient>
            {
                new Patient()
            };
        }
    }
}
