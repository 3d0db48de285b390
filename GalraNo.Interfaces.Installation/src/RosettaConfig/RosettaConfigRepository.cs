/*
 * Creates a Rosetta config file by saving a fresh ConfigManager for the given path, and deletes
 * one through the file system manager. Both methods catch every exception and return it in a
 * Failure result.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
	public class RosettaConfigRepository : IRosettaConfigRepository
	{
		public RosettaConfigRepository(IFileSystemManager fileSystemManager)
		{
			if (fileSystemManager == null)
			{
				throw new ArgumentNullException("FileSystemManager");
			}

			FileSystemManager = fileSystemManager;
		}

		private IFileSystemManager FileSystemManager { get; set; }

		public OperationResult CreateRosettaConfig(string fileLocation)
		{
			try
			{
				// No existence check and no Load: the new manager is saved as it stands after
				// construction.
				var manager = new ConfigManager(fileLocation);
				manager.Save();
				return new OperationResult { Status = OperationStatus.Success };
			}
			catch (Exception exc)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error Creating Rosetta Config: " + exc
				};
			}
		}

		public OperationResult DeleteRosettaConfig(string fileLocation)
		{
			try
			{
				// Errors from the file system manager are caught below and returned as a Failure
				// result.
				FileSystemManager.DeleteFile(fileLocation);
				return new OperationResult { Status = OperationStatus.Success };
			}
			catch (Exception exc)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error Deleting Rosetta Config: " + exc
				};
			}
		}
	}
}
