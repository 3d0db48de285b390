namespace GalraNo.Interfaces.Installation.Contracts.Configuration
{
    using System.Collections.Generic;

    /// <summary>
    /// Represents the current state of the deployment process. Allows
    /// all current configuration data and operation objects to be passed around.
    /// </summary>
    public class DeploymentProcessState
    {
        /// <summary>
        /// Sets up a new instance of the DeploymentProcessState class.
        /// </summary>
        public DeploymentProcessState()
        {
            // The log starts empty and the status starts as Success, so a later step has to set
            // the status explicitly to report a failure.
            this.Log = new List<string>();

            this.Status = DeploymentProcessStateStatus.Success;

            // Configuration is never null after construction, so callers can read install settings
            // without a null check.
            this.Configuration = new RosettaInstallConfiguration();
        }        

        /// <summary>
        /// Gets or sets the status of the deployment process.
        /// </summary>
        public DeploymentProcessStateStatus Status { get; set; }

        /// <summary>
        /// Gets or sets the list of log messages for deployment process.
        /// </summary>
        public List<string> Log { get; set; }

        /// <summary>
        /// Gets or sets the current configuration of the installation. 
        /// </summary>
        public RosettaInstallConfiguration Configuration { get; set; }
    }
}
