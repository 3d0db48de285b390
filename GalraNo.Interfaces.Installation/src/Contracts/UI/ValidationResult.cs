namespace GalraNo.Interfaces.Installation.Contracts.UI
{
    /// <summary>
    /// Represents a data transfer object as a result from any validation.
    /// </summary>
    public class ValidationResult
    {
        /// <summary>
        /// Sets up the empty constructor for this instance of the Validation Results.
        /// </summary>
        public ValidationResult()
        {
            // Valid defaults to false, so a result counts as a failure unless it is set
            // explicitly.
            this.Error = string.Empty;
        }

        /// <summary>
        /// Gets or sets the valid flag indicating if validation was successful or not.
        /// </summary>
        public bool Valid { get; set; }

        /// <summary>
        /// Gets or sets the error message as a result of validation failure.
        /// </summary>
        public string Error { get; set; }
    }
}
