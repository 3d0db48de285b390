/*
 * Installation step that writes the configured client ID through a client ID repository, after
 * first reading the current value so Revert can write it back. The expected order is
 * LoadConfiguration, then Execute, then optionally Revert. OriginalValue is the state carried from
 * Execute to Revert. Repository statuses are translated into OperationResult values, and
 * exceptions become Failure results whose message names the stage that failed.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Registry;
using System;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallRegistryComponent : IProcessComponent, IProgressEventHandler
    {
        private RosettaInstallConfiguration Configuration { get; set; }

        private IClientIdRepository ClientIdRepository { get; set; }

        /// <summary>
        /// Used to keep track of the original value so that
        /// if we need to revert the operation, we can.
        /// </summary>
        private string OriginalValue { get; set; }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        public InstallRegistryComponent(IClientIdRepository repository)
        {
            if (repository == null)
            {
                throw new ArgumentNullException("IClientIdRepository");
            }

            ClientIdRepository = repository;

            // Starting empty means a Revert with no prior Execute writes an empty client ID.
            OriginalValue = string.Empty;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }
        
        public OperationResult Execute()
        {
            try
            {
                OnProgressChanged("Updating Registry...");
                // The old value must be read before the write, or Revert would restore the new ID.
                StoreOriginalValue();
                return ChangeValue();
            }
            catch(Exception e)
            {
                return 
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "General Registry Error: " + e.ToString()
                    };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                OnProgressChanged("Reverting Registry...");
                // Writes OriginalValue back through SetClientId. When no original could be read,
                // the ID is set to an empty string.
                return ChangeClientIdValue(OriginalValue);
            }
            catch (Exception e)
            {
                return
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "Error While Reverting Registry Changes: " + e.ToString()
                    };
            }
        }

        private void StoreOriginalValue()
        {
            var result = ClientIdRepository.GetClientId();
            // A failed read is stored as empty rather than failing the step.
            OriginalValue = result.Status == RegistryResultStatus.Success ? result.ReadValue : string.Empty;
        }

        /// <summary>
        /// Its own catch gives write failures a more specific message. An exception from a null
        /// Configuration is also caught here, since the earlier read does not touch Configuration.
        /// </summary>
        private OperationResult ChangeValue()
        {
            try
            {
                return ChangeClientIdValue(Configuration.ClientId);
            }
            catch (Exception e)
            {
                return 
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "Unable to Write Client ID to Registry: " + e.ToString()
                    };
            }
        }

        private OperationResult ChangeClientIdValue(string newValue)
        {
            var result = ClientIdRepository.SetClientId(newValue);
            // Any status other than Success becomes a Failure carrying the repository's error
            // text. No exception is thrown for it.
            if (result.Status != RegistryResultStatus.Success)
            {
                return
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = result.Error
                    };
            }

            return new OperationResult() { Status = OperationStatus.Success };
        }

        private void OnProgressChanged(string action)
        {
            var handler = ProgressChanged;
            if (handler != null)
            {
                handler(this, new ProgressEventArgs() { PercentComplete = -1, CurrentStateInfo = action });
            }
        }
    }
}
