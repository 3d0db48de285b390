/*
 * Deletes the backup folder named by the loaded configuration as a step of a process. Execute
 * turns any exception into a Failure result instead of throwing. Revert does nothing, and progress
 * is reported through ProgressChanged while a process has it hooked up.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process.Update
{
	public class UpdateRemoveBackUpComponent : IProcessComponent, IProgressEventHandler
	{
		public UpdateRemoveBackUpComponent(IFileSystemManager fileSystemManager)
		{
			if (fileSystemManager == null)
			{
				// A missing file system manager is rejected at construction rather than on the
				// first Execute.
				throw new ArgumentNullException("FileSystemManager");
			}

			FileSystemManager = fileSystemManager;
		}

		private IFileSystemManager FileSystemManager { get; set; }
		private RosettaInstallConfiguration Configuration { get; set; }

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
		}

		public OperationResult Execute()
		{
			try
			{
				UpdateProgress("Removing BackUp Folder...");
				// LoadConfiguration must run first; with no configuration loaded this line throws,
				// and the catch below turns that into a Failure result.
				FileSystemManager.DeleteDirectory(Configuration.BackUpPath);
				return new OperationResult { Status = OperationStatus.Success };
			}
			catch (Exception exc)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error Removing BackUp Path: " + exc
				};
			}
		}

		public OperationResult Revert()
		{
			// Always reports Success without touching the file system, so a revert pass that
			// reaches this component carries on to the earlier ones.
			return new OperationResult { Status = OperationStatus.Success };
		}

		public event EventHandler<ProgressEventArgs> ProgressChanged;

		protected void UpdateProgress(string description)
		{
			// No handler is attached unless a process has hooked the event, and raising a null
			// event would throw.
			if (ProgressChanged != null)
			{
				ProgressChanged(this, new ProgressEventArgs
				{
					CurrentStateInfo = description,
					PercentComplete = -1
				});
			}
		}
	}
}
