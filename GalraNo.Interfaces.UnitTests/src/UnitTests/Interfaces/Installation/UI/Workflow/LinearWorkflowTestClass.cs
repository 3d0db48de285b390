/*
 * Gives tests a concrete BaseLinearWorkflow they can build with a chosen list of install step
 * controls, assigned after the base constructor has taken the process state.
 */
using GalraNo.Interfaces.Installation.UI.Workflow;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.UI;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.UI.Workflow
{
    public class LinearWorkflowTestClass : BaseLinearWorkflow
    {
        public LinearWorkflowTestClass(DeploymentProcessState processState, List<IInstallationStepControl> installSteps) : base(processState)
        {
            InstallSteps = installSteps;
        }
    }
}
