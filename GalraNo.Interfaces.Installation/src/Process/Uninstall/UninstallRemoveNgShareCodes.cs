/*
 * Deletes the affinity codes and their cross-references for one fixed value, passed as the string
 * "80210", through a repository that LoadConfiguration points at the configured database. Execute
 * reports a status message, deletes the codes first and the cross-references second, and turns any
 * exception into a failure result. Revert does nothing, so deleted rows are not restored.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallRemoveNgShareCodes : IProcessComponent, IProgressEventHandler
    {
		private readonly AffinityCodesRepository affinityCodesRepository;

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private RosettaInstallConfiguration Configuration { get; set; }

		public UninstallRemoveNgShareCodes(AffinityCodesRepository affinityCodesRepository)
		{
			this.affinityCodesRepository = affinityCodesRepository;
		}

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
			// The repository keeps this connection, so LoadConfiguration has to run before
			// Execute.
			this.affinityCodesRepository.DatabaseConnection = configuration.DatabaseConnection;
		}

		public OperationResult Execute()
		{
			try
			{
				this.OnProgressChanged("Deleting existing (if any) Affinity codes ...");

				// remove NgShare affinity codes
				this.affinityCodesRepository.DeleteAffinityCodes(80210.ToString());
				// Uses the same value as the call above. If this call throws, the code deletion
				// has already completed and the failure result is returned anyway.
				this.affinityCodesRepository.DeleteAffinityCodesCrossRefs(80210.ToString());

				return new OperationResult
				{
					Status = OperationStatus.Success
				};
			}
			catch (Exception ex)
			{
				return new OperationResult
				{
					Status = OperationStatus.Failure,
					Error = "Error inserting affinity codes for GalraNo Share: " + ex
				};
			}
		}

		public OperationResult Revert()
		{
			return new OperationResult { Status = OperationStatus.Success };
		}

		/// <summary>
		/// The null check lets Execute run with no listener subscribed.
		/// </summary>
		private void OnProgressChanged(string action)
		{
			if (this.ProgressChanged != null)
			{
				this.ProgressChanged(this, new ProgressEventArgs() { PercentComplete = -1, CurrentStateInfo = action });
			}
		}
    }
}
