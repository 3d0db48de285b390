/*
 * Sets the log archive directory in an existing Rosetta config file and saves the whole config.
 * The file's existence is checked first, and that case and any exception from loading, setting or
 * saving all come back as a Failure result with the error text.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
	public class RosettaConfigLogArchiveRepository : IRosettaConfigLogArchiveRepository
	{
		public RosettaConfigLogArchiveRepository(IFileSystemManager fileSystemManager)
		{
			if (fileSystemManager == null)
			{
				throw new ArgumentNullException("FileSystemManager");
			}

			FileSystemManager = fileSystemManager;
		}

		private IFileSystemManager FileSystemManager { get; set; }

		public OperationResult ChangeLogArchiveLocation(string filePath, string logArchiveSetting)
		{
			try
			{
				if (!FileSystemManager.FileExists(filePath))
				{
					return new OperationResult
					{
						Status = OperationStatus.Failure,
						Error = "Error Editing Config: Specified file does not exist."
					};
				}

				var configManager = new ConfigManager(filePath);
				configManager.Load();
				// General must be populated by Load; the setting is written through
				// SetLogArchiveDirectory rather than by assigning a property.
				configManager.General.SetLogArchiveDirectory(logArchiveSetting);
				// Save is used here, while the database and profile repositories use SaveDatabase
				// and SaveProfile.
				configManager.Save();

				return new OperationResult { Status = OperationStatus.Success };
			}
			catch (Exception exc)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error Editing Config: " + exc
				};
			}
		}
	}
}
