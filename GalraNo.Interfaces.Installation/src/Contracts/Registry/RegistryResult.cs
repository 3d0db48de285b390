namespace GalraNo.Interfaces.Installation.Contracts.Registry
{
    /// <summary>
    /// Contains information about a registry execution.
    /// </summary>
    public class RegistryResult
    {
        /// <summary>
        /// Sets up the empty constructor for this class
        /// </summary>
        public RegistryResult()
        {
            // Error starts as an empty string, but ReadValue and Status are left at their defaults
            // of null and the first enum value.
            Error = string.Empty;
        }

        /// <summary>
        /// Gets or sets the status of the operation.
        /// </summary>
        public RegistryResultStatus Status { get; set; }

        /// <summary>
        /// Gets or sets the error message in the case of failure.
        /// </summary>
        public string Error { get; set; }

        /// <summary>
        /// Gets or sets the value which was read from the registry.
        /// </summary>
        public string ReadValue { get; set; }
    }
}
