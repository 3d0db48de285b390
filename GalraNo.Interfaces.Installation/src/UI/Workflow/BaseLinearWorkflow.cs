/*
 * Drives an installer wizard through an ordered list of step controls, one current index at a
 * time. Every step shares one DeploymentProcessState: a step loads from it when it becomes current
 * and saves into it when the user moves forward, but not when moving back. Only the current step's
 * StepCompleted event is hooked, so a completed step advances the workflow through the same
 * MoveNext path that Next uses and then raises CurrentStepChanged. Initialize must run after steps
 * are added and before any other call.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.UI;
using GalraNo.Interfaces.Installation.Contracts.UI.Workflow;

namespace GalraNo.Interfaces.Installation.UI.Workflow
{
    public class BaseLinearWorkflow : IWorkflow
    {
        public BaseLinearWorkflow()
            : this(new DeploymentProcessState())
        {
        }

        public BaseLinearWorkflow(DeploymentProcessState processState)
        {
            // Subclasses fill this list in their own constructors; the base constructor runs
            // first, so the list exists before they add steps.
            InstallSteps = new List<IInstallationStepControl>();
            ProcessState = processState;
        }

        protected DeploymentProcessState ProcessState { get; set; }
        protected List<IInstallationStepControl> InstallSteps { get; set; }

        protected int CurrentIndex { get; set; }

        public virtual void Initialize()
        {
            // With an empty step list, RefreshState throws because it indexes InstallSteps[0].
            CurrentIndex = 0;
            RefreshState();
        }

        public virtual MoveResult MoveNext()
        {
            // Validation runs even on the last step; invalid input returns Failed and leaves the
            // index, the saved state and the event hook unchanged.
            ValidationResult result = InstallSteps[CurrentIndex].ValidateUserInput();
            if (!result.Valid)
            {
                return new MoveResult
                       {
                           Status = MoveStatus.Failed,
                           Error = result.Error
                       };
            }

            
            // On the last step (index 4 of five) the move reports Finished without saving that
            // step's state or unhooking it.
            if (IsAtEnd())
            {
                return new MoveResult
                       {
                           Status = MoveStatus.Finished
                       };
            }

            // Saving and unhooking must happen while CurrentIndex still points at the step being
            // left.
            UnloadCurrentStep();

            InnerMoveNext();

            return new MoveResult
                   {
                       Status = MoveStatus.Success
                   };
        }

        public virtual MoveResult MoveBack()
        {
            // At index 0 the decrement would make RefreshState index -1 and throw; GetEnableBack
            // returns false there.
            UnhookStepCompletedEvent();

            InnerMoveBack();

            return new MoveResult
                   {
                       Status = MoveStatus.Success
                   };
        }

        public virtual IInstallationStepControl GetCurrentControl()
        {
            return InstallSteps[CurrentIndex];
        }

        public virtual bool GetEnableNext()
        {
            return InstallSteps[CurrentIndex].GetEnableNext();
        }

        public virtual bool GetEnableBack()
        {
            return !IsAtBeginning() && InstallSteps[CurrentIndex].GetEnableBack();
        }

        public virtual bool GetEnableCancel()
        {
            return !IsAtEnd();
        }

        public virtual bool IsAtEnd()
        {
            // With five steps the last index is 4; the >= also treats an empty list, where Count -
            // 1 is -1, as being at the end.
            return CurrentIndex >= InstallSteps.Count - 1;
        }

        public virtual bool IsAtBeginning()
        {
            return CurrentIndex == 0;
        }

        public virtual string Title { get; set; }
        public virtual string Description { get; set; }

        public virtual WorkflowType WorkFlowType
        {
            get { return WorkflowType.Install; }
        }

        public event EventHandler<MoveResultEventArgs> CurrentStepChanged;

        protected virtual void InnerMoveNext()
        {
            CurrentIndex += 1;
            RefreshState();
        }

        protected virtual void InnerMoveBack()
        {
            CurrentIndex -= 1;
            RefreshState();
        }

        protected virtual void RefreshState()
        {
            // Paired with the unhook in UnloadCurrentStep and MoveBack, so that in normal
            // navigation only the current step's StepCompleted reaches CurrentStepCompleted.
            HookUpStepCompletedEvent();

            InstallSteps[CurrentIndex].LoadProcessState(ProcessState);
        }

        private void UnloadCurrentStep()
        {
            SaveCurrentInstallState();
            UnhookStepCompletedEvent();
        }

        private void SaveCurrentInstallState()
        {
            InstallSteps[CurrentIndex].SaveProcessState(ProcessState);
        }

        private void UnhookStepCompletedEvent()
        {
            InstallSteps[CurrentIndex].StepCompleted -= CurrentStepCompleted;
        }

        private void HookUpStepCompletedEvent()
        {
            InstallSteps[CurrentIndex].StepCompleted += CurrentStepCompleted;
        }

        private void CurrentStepCompleted(object sender, EventArgs e)
        {
            // A completed step still goes through full validation; if it fails, the result carries
            // Failed and the index stays put.
            MoveResult result = MoveNext();
            OnCurrentStepChanged(result);
        }

        protected virtual void OnCurrentStepChanged(MoveResult moveResult)
        {
            if (CurrentStepChanged != null)
            {
                CurrentStepChanged(this, new MoveResultEventArgs(moveResult));
            }
        }
    }
}
