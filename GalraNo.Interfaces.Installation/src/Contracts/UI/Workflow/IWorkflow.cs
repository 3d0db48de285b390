using System;
using GalraNo.Interfaces.Installation.Contracts.UI;

namespace GalraNo.Interfaces.Installation.Contracts.UI.Workflow
{
    /// <summary>What the installer calls on BaseLinearWorkflow (the members its implementations share).</summary>
    public interface IWorkflow
    {
        event EventHandler<MoveResultEventArgs> CurrentStepChanged;
        string Description { get; set; }
        IInstallationStepControl GetCurrentControl();
        bool GetEnableBack();
        bool GetEnableCancel();
        bool GetEnableNext();
        void Initialize();
        bool IsAtBeginning();
        bool IsAtEnd();
        MoveResult MoveBack();
        MoveResult MoveNext();
        string Title { get; set; }
        WorkflowType WorkFlowType { get; }
    }
}
