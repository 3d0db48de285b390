/*
 * Defines the update wizard as five fixed steps: an introduction, service selection checked
 * against the database version, confirmation, a progress step that runs the update process, and a
 * result page. It also fixes the title, description and workflow type, and it turns off cancelling
 * once the progress step is reached.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.UI.Workflow;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.Process.Update;
using GalraNo.Interfaces.Installation.Registry;
using GalraNo.Interfaces.Installation.RosettaConfig;
using GalraNo.Interfaces.Installation.UI.Update;
using GalraNo.Interfaces.Installation.Version;

namespace GalraNo.Interfaces.Installation.UI.Workflow
{
    public class UpdateWorkflow : BaseLinearWorkflow
    {
        /// <summary>
        /// This is the index of ProgressControl in the list built below; inserting or removing an
        /// earlier step means this value must be updated.
        /// </summary>
        private const int UpdateStepIndex = 3;

        public UpdateWorkflow()
        {
            // Runs after the base constructor has created InstallSteps and a new
            // DeploymentProcessState.
            InitializeSteps();
        }

        public UpdateWorkflow(DeploymentProcessState currentState) : base(currentState)
        {
            InitializeSteps();
        }

        private void InitializeSteps()
        {
            var fileSystemManager = new FileSystemManager();
            // The same FileSystemManager backs this repository and the one given to the
            // confirmation step, though each step gets its own repository instance.
            var configRepository = new RosettaConfigDatabaseRepository(fileSystemManager);
            var versionReader = new DatabaseVersionReader();
            var databaseVersionChecker = new DatabaseVersionChecker(versionReader);
            var serviceDatabaseVersionChecker = new ServiceDatabaseVersionChecker(configRepository, databaseVersionChecker);

            InstallSteps.Add(new UpdateIntroControl());
            InstallSteps.Add(new RosettaServiceSelectionControl(serviceDatabaseVersionChecker));
            InstallSteps.Add(new UpdateConfirmationControl(new HIEInstallationRegistryDetector(new RegistryHelper()), new RosettaConfigDatabaseRepository(fileSystemManager)));
            InstallSteps.Add(new ProgressControl(new UpdateProcess()));
            InstallSteps.Add(new ProcessResultControl());
        }

        public override string Title
        {
            get { return "Update"; }
        }

        public override string Description
        {
            get { return "Update an Existing Instance of Rosetta Components and Services."; }
        }

        public override WorkflowType WorkFlowType
        {
            get { return WorkflowType.Update; }
        }

        public override bool GetEnableCancel()
        {
            // Cancel is allowed only on indexes 0 to 2; from the progress step (3) onward it is
            // off, unlike the base rule, which disables it only on the last step.
            return CurrentIndex < UpdateStepIndex;
        }

    }
}
