/*
 * Replaces the profile name in an existing Rosetta config file through ConfigManager and saves it
 * with SaveProfile. Checks run in order, profile name then file existence, and each failing check
 * or exception becomes a Failure result.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.RosettaConfig
{
	public class RosettaConfigProfileRepository : IRosettaConfigProfileRepository
	{
		public RosettaConfigProfileRepository(IFileSystemManager fileManager)
		{
			if (fileManager == null)
			{
				throw new ArgumentNullException("FileSystemManager");
			}

			FileSystemManager = fileManager;
		}

		private IFileSystemManager FileSystemManager { get; set; }

		public OperationResult ChangeProfileName(string fileLocation, string profileName)
		{
			try
			{
				// A null or empty profile name is rejected before the file system is touched,
				// using the same message as a missing file.
				if (string.IsNullOrEmpty(profileName))
				{
					return new OperationResult
					{
						Status = OperationStatus.Failure,
						Error = "Error Editing Config: Specified file does not exist."
					};
				}

				if (!FileSystemManager.FileExists(fileLocation))
				{
					return new OperationResult
					{
						Status = OperationStatus.Failure,
						Error = "Error Editing Config: Specified file does not exist."
					};
				}

				var manager = new ConfigManager(fileLocation);
				// Loading first means the manager holds the file's other content before the
				// profile changes.
				manager.Load();
				manager.Profile = profileName;
				manager.SaveProfile();

				return new OperationResult { Status = OperationStatus.Success };
			}
			catch (Exception exc)
			{
				// The exception's full text, including its stack trace, is appended to the error.
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error Creating Rosetta Config: " + exc
				};
			}
		}
	}
}
