/*
 * Copies the legacy configuration file into the install location during an upgrade from the
 * earlier release, and deletes that copy on rollback. LoadConfiguration must run before Execute or
 * Revert, because both read Configuration. When UpgradeFromFiveSeven is false, both methods return
 * Success without touching the disk. Both methods derive the destination from InstallPath through
 * ConfigFileHelper, so Revert deletes the same path that Execute wrote, as long as InstallPath is
 * unchanged. Exceptions become a Failure result that carries the exception text.
 */
using System;
using GalraNo.Interfaces.Installation.Configuration.Install;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Install
{
	public class InstallCopyFiveSevenConfigComponent : IProcessComponent, IProgressEventHandler
	{
		/// <summary>
		/// A null manager is rejected here, so Execute and Revert can call it without further
		/// checks.
		/// </summary>
		public InstallCopyFiveSevenConfigComponent(IFileSystemManager fileSystemManager)
		{
			if (fileSystemManager == null)
			{
				throw new ArgumentNullException("FileSystemManager");
			}
			FileSystemManager = fileSystemManager;
		}

		private IFileSystemManager FileSystemManager
		{
			get; set;
		}

		private RosettaInstallConfiguration Configuration
		{
			get; set;
		}

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
		}

		public OperationResult Execute()
		{
			try
			{
				// Non-upgrade installs skip the copy entirely and still report Success.
				if (!Configuration.UpgradeFromFiveSeven)
				{
					return new OperationResult
					{
						Status = OperationStatus.Success
					};
				}

				OnProgressChanged("Copying Legacy Config File...");

				var fullConfigPath = ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath);
				// The third argument, true, lets the copy replace a config file already at the
				// destination.
				FileSystemManager.CopyFile(Configuration.FiveSevenConfigFilePath, fullConfigPath, true);


				return new OperationResult
				{
					Status = OperationStatus.Success
				};
			}
			catch (Exception exception)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error Importing Legacy Config File : " + exception
				};
			}
		}

		public OperationResult Revert()
		{
			try
			{
				if (!Configuration.UpgradeFromFiveSeven)
				{
					return new OperationResult
					{
						Status = OperationStatus.Success
					};
				}

				OnProgressChanged("Copying Legacy Config File...");

				var fullConfigPath = ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath);
				FileSystemManager.DeleteFile(fullConfigPath);

				return new OperationResult
				{
					Status = OperationStatus.Success
				};
			}
			catch (Exception exception)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error Deleting Copied Legacy Config File : " + exception
				};
			}
		}

		public event EventHandler<ProgressEventArgs> ProgressChanged;

		/// <summary>
		/// Raises the event only when a handler is attached, with CurrentStateInfo set to the given
		/// text and PercentComplete fixed at -1.
		/// </summary>
		private void OnProgressChanged(string action)
		{
			if (ProgressChanged != null)
			{
				ProgressChanged(this,
					new ProgressEventArgs
					{
						PercentComplete = -1,
						CurrentStateInfo = action
					});
			}
		}
	}
}
