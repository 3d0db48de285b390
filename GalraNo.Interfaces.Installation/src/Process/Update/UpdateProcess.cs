/*
 * Builds the ordered list of components for an update run; BaseProcess.Execute runs them front to
 * back and, on a failure or cancel, reverts from the current index back to the first. The file
 * system manager, process manager, versioned config repository factory and document repository are
 * each created once and shared by several components.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Core;
using GalraNo.Interfaces.Installation.FileSystem;
using GalraNo.Interfaces.Installation.FileSystem.Update;
using GalraNo.Interfaces.Installation.Registry;
using GalraNo.Interfaces.Installation.RosettaConfig;
using GalraNo.Interfaces.Installation.Windows;
using GalraNo.Interfaces.Installation.WindowsService;

namespace GalraNo.Interfaces.Installation.Process.Update
{
	public class UpdateProcess : BaseProcess
	{
		public UpdateProcess()
		{
			var fileSystemManager = new FileSystemManager();
			var windowsProcessManager = new DefaultWindowsProcessManager();
			var dateTimeProvider = new DefaultDateTimeProvider();
			var versionedConfigRepositoryFactory = new RosettaConfigVersionRepositoryFactory();
			var documentRepo = new DefaultXDocumentRepository();

			// Execute runs components in list order, so applications and services are stopped and
			// the backup is taken before any files are changed.
			Components.Add(new StopApplicationsComponent(new RosettaApplicationsListFactory(), windowsProcessManager));
			Components.Add(new StopServicesComponent(new WindowsServiceController(), new ServiceNameListFactory()));
			Components.Add(new UpdateInformationGathererComponent(versionedConfigRepositoryFactory,
				new BackUpDirectoryNameProvider(dateTimeProvider), documentRepo));
			Components.Add(new UpdateBackUpComponent(fileSystemManager,
				new UpdateFileListCopierFactory(fileSystemManager)));
			Components.Add(new FiveEightTwoConfigComponent(versionedConfigRepositoryFactory, documentRepo));
			Components.Add(new UpdateFileComponent(new UpdateFileListCopierFactory(fileSystemManager)));
			Components.Add(new UpdateHIEComponent(fileSystemManager, windowsProcessManager,
				new HIEInstallationRegistryDetector(new RegistryHelper())));
			Components.Add(new InstallHIEComponent(fileSystemManager, windowsProcessManager));
			Components.Add(new UpdateAgentUpgradeComponent(new RosettaConfigUpgrader()));
			// Last in the list, so the backup folder is deleted only after every earlier component
			// has succeeded.
			Components.Add(new UpdateRemoveBackUpComponent(fileSystemManager));
		}

		/// <summary>
		/// Returns the status unchanged, so after a revert the update keeps the status set during
		/// the run or by revert errors, such as ErrorExecuting, instead of the base class's
		/// ChangesSuccessfullyUndone values.
		/// </summary>
		protected override Contracts.Configuration.DeploymentProcessStateStatus GetStateStatusForRevertSuccess()
		{
			return State.Status;
		}
	}
}
