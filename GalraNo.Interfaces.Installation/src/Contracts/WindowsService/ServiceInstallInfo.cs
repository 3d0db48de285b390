namespace GalraNo.Interfaces.Installation.Contracts.WindowsService
{
    using System.Collections.Generic;

    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;

    /// <summary>
    /// Contains a list of all the needed information to
    /// install a particular windows service
    /// </summary>
    public class ServiceInstallInfo
    {
        /// <summary>
        /// The credentials to use in the installation.
        /// </summary>
        public WindowsCredentials ServiceCredentials
        {
            // All members are plain auto-properties with no defaults, so DependentServices and
            // ServiceCredentials stay null until a caller sets them.
            get;
            set;
        }

        /// <summary>
        /// The name of the service.
        /// </summary>
        public string ServiceName
        {
            get;
            set;
        }

        /// <summary>
        /// The display name for the service.
        /// </summary>
        public string ServiceDisplayName
        {
            get;
            set;
        }
        
        /// <summary>
        /// The file path to the application implementing the service.
        /// </summary>
        public string FilePath
        {
            get;
            set;
        }

        /// <summary>
        /// The list of services this depends on to start.
        /// </summary>
        public List<string> DependentServices
        {
            get;
            set;
        }

        /// <summary>
        /// The type of startup this service has.
        /// </summary>
        public WindowsServiceStartupType StartUpType
        {
            get;
            set;
        }
    }
}
