/*
 * Unit tests for a three-step linear installation workflow, exercised through
 * LinearWorkflowTestClass and backed by Rhino Mocks step controls. Each test builds the workflow
 * over fresh mocks, calls Initialize, then drives it with MoveNext, MoveBack or a step's
 * StepCompleted event and checks the current control and the workflow's answers. A step's
 * ValidateUserInput result decides whether a forward move succeeds, and the tests verify that
 * steps load and save the shared process state on the way. Expectations must be set on the mocks
 * before the workflow is built and initialized, because the calls they stub happen during those
 * moves.
 */
using System.Collections.Generic;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.UI;
using Rhino.Mocks;
using Rhino.Mocks.Constraints;
using GalraNo.Interfaces.Installation.Contracts.UI.Workflow;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.UI.Workflow
{
    [TestFixture]
    public class TestBaseLinearWorkflow
    {
        /// <summary>
        /// Rebuilt in SetUp, so each test gets three new mocks with no leftover expectations or
        /// recorded calls.
        /// </summary>
        List<IInstallationStepControl> installSteps;

        /// <summary>
        /// Created once by the field initializer and not reset in SetUp; tests only check that this
        /// same instance is passed to LoadProcessState and SaveProcessState.
        /// </summary>
        DeploymentProcessState processState = new DeploymentProcessState();

        /// <summary>
        /// Assigned inside each test rather than in SetUp, so a test can set its mock expectations
        /// first.
        /// </summary>
        LinearWorkflowTestClass sut;

        [SetUp]
        public void SetUp()
        {
            this.installSteps = new List<IInstallationStepControl>
            {
                MockRepository.GenerateMock<IInstallationStepControl>(),
                MockRepository.GenerateMock<IInstallationStepControl>(),
                MockRepository.GenerateMock<IInstallationStepControl>(),
            };
        }

        [Test]
        public void Test_Initialize()
        {
            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();

            // Initialize alone must make the first step current and hand it the process state to
            // load.
            var currentControl = sut.GetCurrentControl();

            Assert.AreEqual(currentControl, this.installSteps[0]);
            this.installSteps[0].AssertWasCalled(s => s.LoadProcessState(this.processState));
        }

        [Test]
        public void Test_Is_At_Beginning()
        {
            // Only the first step needs a validation result, since the test moves forward once,
            // from index 0 to index 1.
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();
            bool result1 = this.sut.IsAtBeginning();
            this.sut.MoveNext();
            bool result2 = this.sut.IsAtBeginning();

            Assert.AreEqual(true, result1);
            Assert.AreEqual(false, result2);

            // Shows that a forward move asks the current step to validate its input.
            this.installSteps[0].AssertWasCalled(i => i.ValidateUserInput());
        }

        [Test]
        public void Test_Is_At_End()
        {
            // Two successful moves are needed to reach the last of three steps, so steps 0 and 1
            // both validate as true.
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });
            this.installSteps[1].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();
            bool result1 = this.sut.IsAtEnd();
            this.sut.MoveNext();
            bool result2 = this.sut.IsAtEnd();
            this.sut.MoveNext();
            bool result3 = this.sut.IsAtEnd();

            // Expected trace: index 0 is not the end, index 1 is not, and index 2, the third step,
            // is.
            Assert.AreEqual(false, result1);
            Assert.AreEqual(false, result2);
            Assert.AreEqual(true, result3);

            this.installSteps[0].AssertWasCalled(i => i.ValidateUserInput());
            this.installSteps[1].AssertWasCalled(i => i.ValidateUserInput());
        }

        [Test]
        public void Test_Move_Next_With_Invalid_Input_Doesnt_Advance()
        {
            //Setup installSteps[0] : ValidateUserInput to fail
            var expectedResult = "Please Input 2";
            // The step rejects its input and supplies an error text, which the move result is
            // expected to carry back unchanged.
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = false, Error = expectedResult });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();

            var result = this.sut.MoveNext();

            // An Invalid status together with the step's own error text is how a failed move is
            // reported to the caller.
            Assert.AreEqual(result.Status, MoveStatus.Invalid);
            Assert.AreEqual(result.Error, expectedResult);

            var currentStep = this.sut.GetCurrentControl();

            //Verify installSteps[0] is still current step and installSteps[1] is not.
            Assert.AreEqual(currentStep, this.installSteps[0]);
        }

        [Test]
        public void Test_Move_Next_With_Valid_Input_Does_Advance()
        {
            // Valid input on the first step is the only condition this test gives for advancing.
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();

            var result = this.sut.MoveNext();

            Assert.AreEqual(result.Status, MoveStatus.Success);

            var currentStep = this.sut.GetCurrentControl();

            //Verify installSteps[1] is current step.
            Assert.AreEqual(currentStep, this.installSteps[1]);
        }

        [Test]
        public void Test_Move_Back()
        {
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();

            // Traces index 0, then 1 after MoveNext, then 0 again after MoveBack.
            Assert.AreEqual(this.sut.GetCurrentControl(), this.installSteps[0]);
            var result = this.sut.MoveNext();
            Assert.AreEqual(this.sut.GetCurrentControl(), this.installSteps[1]);
            // Only the forward move is given a validation result here.
            var result2 = this.sut.MoveBack();
            Assert.AreEqual(this.sut.GetCurrentControl(), this.installSteps[0]);

            Assert.AreEqual(result.Status, MoveStatus.Success);
            Assert.AreEqual(result2.Status, MoveStatus.Success);
            Assert.AreEqual(result.Status, MoveStatus.Success);
        }

        [Test]
        public void Test_Get_Enable_Next()
        {
            // The workflow's answer is expected to follow the current step: true while step 0 is
            // current, false after moving to step 1.
            this.installSteps[0].Expect(i => i.GetEnableNext()).Return(true);
            this.installSteps[1].Expect(i => i.GetEnableNext()).Return(false);
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();
            var enableNext = this.sut.GetEnableNext();
            var result = this.sut.MoveNext();
            var enableNext2 = this.sut.GetEnableNext();

            Assert.AreEqual(result.Status, MoveStatus.Success);
            Assert.AreEqual(enableNext, true);
            Assert.AreEqual(enableNext2, false);

            this.installSteps[0].AssertWasCalled(i => i.GetEnableNext());
            // Both steps must be asked, showing the answer is looked up on whichever step is
            // current at the time of the call.
            this.installSteps[1].AssertWasCalled(i => i.GetEnableNext());
        }

        [Test]
        public void Test_Get_Enable_Back()
        {
            // Step 0 answers true, yet the first check is expected to be false, so at the
            // beginning Back stays off whatever the step says; steps 1 and 2 then pass their own
            // answers through.
            this.installSteps[0].Expect(i => i.GetEnableBack()).Return(true);
            this.installSteps[1].Expect(i => i.GetEnableBack()).Return(false);
            this.installSteps[2].Expect(i => i.GetEnableBack()).Return(true);

            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });
            this.installSteps[1].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();
            var enableBack = this.sut.GetEnableBack();
            var result = this.sut.MoveNext();
            var enableBack2 = this.sut.GetEnableBack();
            var result2 = this.sut.MoveNext();
            var enableBack3 = this.sut.GetEnableBack();

            Assert.AreEqual(result.Status, MoveStatus.Success);
            Assert.AreEqual(result2.Status, MoveStatus.Success);
            // Trace: index 0 gives false from the workflow's position, index 1 gives false from
            // the step, index 2 gives true from the step.
            Assert.AreEqual(enableBack, false);
            Assert.AreEqual(enableBack2, false);
            Assert.AreEqual(enableBack3, true);
        }

        [Test]
        public void Test_Get_Enable_Cancel()
        {
            // No expectation is set for cancel on any step, so the asserted values depend on
            // position alone: enabled on the first two steps and disabled on the last.
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });
            this.installSteps[1].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();

            var result1 = this.sut.GetEnableCancel();
            var moveResult = this.sut.MoveNext();
            var result2 = this.sut.GetEnableCancel();
            var result = this.sut.MoveNext();
            var result3 = this.sut.GetEnableCancel();

            Assert.AreEqual(moveResult.Status, MoveStatus.Success);
            Assert.AreEqual(result.Status, MoveStatus.Success);
            Assert.AreEqual(result1, true);
            Assert.AreEqual(result2, true);
            Assert.AreEqual(result3, false);
        }


        [Test]
        public void Test_Current_Install_State_Is_Saved_At_Each_Step()
        {
            // Two moves cover steps 0 and 1, each of which must save the shared state when left.
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });
            this.installSteps[1].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();
            var result = this.sut.MoveNext();
            var result2 = this.sut.MoveNext();

            Assert.AreEqual(result.Status, MoveStatus.Success);
            Assert.AreEqual(result2.Status, MoveStatus.Success);

            // Step 2 is never left, so only the first two steps are checked for a save.
            this.installSteps[0].AssertWasCalled(i => i.SaveProcessState(this.processState));
            this.installSteps[1].AssertWasCalled(i => i.SaveProcessState(this.processState));
        }

        [Test]
        public void Test_Step_Completed_Event()
        {
            // Step 1 is given a validation result because the completion event below leads to its
            // input being validated.
            this.installSteps[0].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });
            this.installSteps[1].Expect(i => i.ValidateUserInput()).Return(new ValidationResult { Valid = true });

            this.sut = new LinearWorkflowTestClass(this.processState, this.installSteps);
            this.sut.Initialize();
            var result = this.sut.MoveNext();
            // Rhino Mocks raises StepCompleted on step 1 as if that control had finished on its
            // own, with this fixture as sender and null event args.
            this.installSteps[1].Raise(i => i.StepCompleted += null, this, null);

            Assert.AreEqual(result.Status, MoveStatus.Success);
            // The event is expected to move the workflow forward just as MoveNext does, from index
            // 1 to index 2.
            Assert.AreEqual(this.sut.GetCurrentControl(), this.installSteps[2]);

            this.installSteps[0].AssertWasCalled(i => i.ValidateUserInput());
            this.installSteps[1].AssertWasCalled(i => i.ValidateUserInput());

            // Moving on through the event is expected to save the state just as a MoveNext does.
            this.installSteps[0].AssertWasCalled(i => i.SaveProcessState(this.processState));
            this.installSteps[1].AssertWasCalled(i => i.SaveProcessState(this.processState));
        }
    }
}
