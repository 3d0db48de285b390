/*
 * Copies log files into an archive directory under the install path when upgrading from the
 * earlier release, and removes them again on rollback. Execute creates the directory, then runs
 * two copy passes through factory-built copiers, the false pass first and the archived pass
 * second. Every completed file from both passes is collected in CopiedFiles. Revert uses the
 * DestinationDirectory that Execute stored, so it must follow Execute on the same instance, after
 * LoadConfiguration. Progress from each copier or deleter is forwarded as this component's
 * ProgressChanged with fixed text, and the handlers are detached in finally blocks.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Configuration.Install;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.FileSystem.Install;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Install
{
	public class InstallLogFilesComponent : IProcessComponent, IProgressEventHandler
	{
		private IFileSystemManager FileSystemManager
		{
			get;
			set;
		}

		private IFileListCopier FileCopier
		{
			get;
			set;
		}
		
		private IFileListDeleter FileDeleter
		{
			get;
			set;
		}

		private RosettaInstallConfiguration Configuration
		{
			get;
			set;
		}

		private string DestinationDirectory
		{
			get;
			set;
		}
		/// <summary>
		/// Accumulates files from both copy passes. Files from a pass that fails are kept, because
		/// they are added before the status is checked.
		/// </summary>
		public List<string> CopiedFiles
		{
			get;
			private set;
		}


		public InstallLogFilesComponent(IFileSystemManager fileSystemManager)
		{
			if (fileSystemManager == null)
			{
				throw new ArgumentNullException("fileSystemManager");
			}
			FileSystemManager = fileSystemManager;
			CopiedFiles = new List<string>();
		}

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
		}

		public OperationResult Execute()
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

				CreateDestinationDirectory();

				// The non-archived pass runs first. If it does not succeed, its own result is
				// returned and the archived pass never runs.
				SetFileCopier(false);
				var copyResult = CopyFiles();
				if (copyResult.Status != OperationStatus.Success)
				{
					return copyResult;
				}

				SetFileCopier(true);
				return CopyFiles();
			}
			catch (Exception exception)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error =
						String.Format("Error Installing Log Files, Exception : {0}", exception)
				};
			}
			finally
			{
				// Runs on every exit path, including the early Success return, where FileCopier
				// can still be null and the null check in UnHook applies.
				UnHookFileCopierProgressChanged();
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

				// The parent is computed up front because both the archive directory and its
				// parent are deleted below.
				var parentDirectory = FileSystemManager.GetParentDirectory(DestinationDirectory);
				// Rollback is skipped with Success only when neither directory exists; if either
				// one is present, the deletion goes ahead.
				if (!(FileSystemManager.DirectoryExists(DestinationDirectory)) &&
				    !(FileSystemManager.DirectoryExists(parentDirectory)))
				{
					return new OperationResult
					{
						Status = OperationStatus.Success
					};
				}

				SetFileDeleter();
				// The deleter's result is kept and returned, but the directory deletions below run
				// whether or not it succeeded.
				var deleteResult = FileDeleter.Delete();

				// The archive directory is removed before its parent, so the child is gone by the
				// time the parent is deleted.
				FileSystemManager.DeleteDirectory(DestinationDirectory);
				FileSystemManager.DeleteDirectory(parentDirectory);

				return deleteResult;
			}
			catch (Exception exception)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error =
						String.Format("Error Deleting Log Files, Exception : {0}", exception)
				};
			}
			finally
			{
				UnHookFileDeleterProgressChanged();
			}
		}

		public event EventHandler<ProgressEventArgs> ProgressChanged;

		private void CreateDestinationDirectory()
		{
			// Stores the path on the instance for Revert to use; an existing directory is reused
			// rather than recreated.
			DestinationDirectory = LogFileHelper.CreateFullArchivePath(Configuration.InstallPath);
			if (!FileSystemManager.DirectoryExists(DestinationDirectory))
			{
				FileSystemManager.CreateDirectory(DestinationDirectory);
			}
		}

		private void SetFileCopier(bool archivedLogs)
		{
			// Both the provider factory and the copier factory receive the same archivedLogs flag,
			// which selects the set of log files this pass handles.
			var copierFactory = new InstallLogFileListCopierFactory(FileSystemManager, new InstallLogFileListProviderFactory(FileSystemManager, archivedLogs), archivedLogs);
			FileCopier = copierFactory.GetFileCopier(Configuration);
			HookUpFileCopierProgressChanged();
		}

		private OperationResult CopyFiles()
		{
			var fileListCopyResult = FileCopier.Copy();
			CopiedFiles.AddRange(fileListCopyResult.CompletedFiles);
			return new OperationResult
			{
				Error = fileListCopyResult.Error,
				Status = fileListCopyResult.Status
			};
		}

		private void HookUpFileCopierProgressChanged()
		{
			FileCopier.ProgressChanged += FileCopier_ProgressChanged;
		}
		private void UnHookFileCopierProgressChanged()
		{
			if (FileCopier != null)
			{
				FileCopier.ProgressChanged -= FileCopier_ProgressChanged;
			}
		}
		/// <summary>
		/// Ignores the copier's own progress details and always reports the fixed install text.
		/// </summary>
		protected void FileCopier_ProgressChanged(object sender, ProgressEventArgs e)
		{
			if (ProgressChanged != null)
			{
				ProgressChanged(this, new ProgressEventArgs
				{
					CurrentStateInfo = "Installing Log Files...",
					PercentComplete = -1
				});
			}
		}

		private void SetFileDeleter()
		{
			var deleterFactory = new LogFileListDeleterFactory(FileSystemManager,
				new InstallDeleteLogFileListProviderFactory(FileSystemManager));

			FileDeleter = deleterFactory.GetFileDeleter(Configuration);
			HookUpFileDeleterProgressChanged();
		}

		private void HookUpFileDeleterProgressChanged()
		{
			FileDeleter.ProgressChanged += FileDeleter_ProgressChanged;
		}
		private void UnHookFileDeleterProgressChanged()
		{
			if (FileDeleter != null)
			{
				FileDeleter.ProgressChanged -= FileDeleter_ProgressChanged;
			}
		}
		protected void FileDeleter_ProgressChanged(object sender, ProgressEventArgs e)
		{
			if (ProgressChanged != null)
			{
				ProgressChanged(this, new ProgressEventArgs
				{
					CurrentStateInfo = "Deleting Log Files...",
					PercentComplete = -1
				});
			}
		}
	}
}
