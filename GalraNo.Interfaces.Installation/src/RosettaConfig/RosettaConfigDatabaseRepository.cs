/*
 * Reads and replaces the database section of a Rosetta config file through ConfigManager, after
 * first checking through the file system manager that the file exists. Neither method throws: a
 * change reports problems as a Failure result, and a read returns null.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
	public class RosettaConfigDatabaseRepository : IRosettaConfigDatabaseRepository
	{
		public RosettaConfigDatabaseRepository(IFileSystemManager fileManager)
		{
			if (fileManager == null)
			{
				throw new ArgumentNullException("FileSystemManager");
			}

			FileSystemManager = fileManager;
		}

		private IFileSystemManager FileSystemManager { get; set; }

		public OperationResult ChangeDatabaseInfo(string fileLocation, ConfigManager.DatabaseInfo databaseInfo)
		{
			try
			{
				// A missing file fails before ConfigManager is constructed.
				if (!FileSystemManager.FileExists(fileLocation))
				{
					return new OperationResult
					{
						Status = OperationStatus.Failure,
						Error = "Error Editing Config: Specified file does not exist."
					};
				}

				var manager = new ConfigManager(fileLocation);
				// The file is loaded before the section is replaced, so the manager holds the
				// existing content when SaveDatabase writes.
				manager.Load();
				manager.Database = databaseInfo;
				manager.SaveDatabase();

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

		public ConfigManager.DatabaseInfo GetDatabaseInfo(string fileLocation)
		{
			try
			{
				if (!FileSystemManager.FileExists(fileLocation))
				{
					// Null here and null from the catch look the same, so callers cannot tell a
					// missing file from a file that failed to load.
					return null;
				}

				var manager = new ConfigManager(fileLocation);
				manager.Load();
				return manager.Database;
			}
			catch (Exception)
			{
				return null;
			}
		}
	}
}
