/*
 * Loads the GalraNo Share affinity codes and their cross references into the database from two SQL
 * scripts embedded in the assembly. LoadConfiguration must be called first, because it stores the
 * configuration and gives its connection to the repository. Execute deletes existing rows for the
 * code set, then runs the code script, and only afterwards the cross-reference script. Revert does
 * nothing and reports Success, so the deleted and inserted rows stay as they are after a rollback.
 */
using System;
using System.IO;
using System.Reflection;
using GalraNo.Interfaces.Installation.Configuration.Install;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Install
{
	public class InstallNgShareCodes : IProcessComponent, IProgressEventHandler
	{
		private readonly AffinityCodesRepository affinityCodesRepository;
		public event EventHandler<ProgressEventArgs> ProgressChanged;
		private RosettaInstallConfiguration Configuration { get; set; }

		public InstallNgShareCodes(AffinityCodesRepository affinityCodesRepository)
		{
			this.affinityCodesRepository = affinityCodesRepository;
		}

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
			affinityCodesRepository.DatabaseConnection = configuration.DatabaseConnection;
		}


		public OperationResult Execute()
		{
			try
			{
				OnProgressChanged("Deleting existing (if any) Affinity codes ...");
				// Both delete calls pass the same literal code as a string, so codes and cross
				// references for it are cleared before the scripts run.
				affinityCodesRepository.DeleteAffinityCodes(80210.ToString());
				affinityCodesRepository.DeleteAffinityCodesCrossRefs(80210.ToString());

				OnProgressChanged("Reading Affinity codes ...");
				// The resource name must match the embedded resource path exactly;
				// GetManifestResourceStream returns null when no resource has that name.
				using (var stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("GalraNo.Interfaces.Installation.Data.NgShareAffinityCodes.sql"))
				{
					// A missing resource returns Failure without throwing, and by then the deletes
					// above have already run.
					if (stream == null)
					{
						return new OperationResult
						{
							Status = OperationStatus.Failure,
							Error = "Cannot read NgShareAffinityCodes.sql as embedded resource."
						};
					}

					OnProgressChanged("Inserting Affinity codes ...");
					using (var reader = new StreamReader(stream))
					{
						// The whole script text is passed in one call to SqlScriptHelper, using
						// the configured connection.
						SqlScriptHelper.ExecuteSqlScript(Configuration.DatabaseConnection, reader.ReadToEnd());
					}
				}

				OnProgressChanged("Reading Affinity Codes Cross References ...");
				using (var stream = Assembly.GetExecutingAssembly().GetManifestResourceStream("GalraNo.Interfaces.Installation.Data.NgShareAffinityCodesCrossRef.sql"))
				{
					if (stream == null)
					{
						return new OperationResult
						{
							Status = OperationStatus.Failure,
							Error = "Cannot read NgShareAffinityCodesCrossRef.sql as embedded resource."
						};
					}

					OnProgressChanged("Inserting Affinity Codes Cross References ...");
					using (var reader = new StreamReader(stream))
					{
						SqlScriptHelper.ExecuteSqlScript(Configuration.DatabaseConnection, reader.ReadToEnd());
					}
				}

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
					Error = "Error inserting affinity codes for GalraNo Share: " + exception
				};
			}
		}

		/// <summary>
		/// Nothing is undone here, including the deletes performed by Execute.
		/// </summary>
		public OperationResult Revert()
		{
			return new OperationResult
			{ Status = OperationStatus.Success };
		}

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
