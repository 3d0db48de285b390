using System;

namespace GalraNo.Contract.EHR.ClinicalTasking
{
    /// <summary>
    /// Thrown when a given task fails validation. The explanation will be in the message for display
    /// </summary>
    public class TaskValidationException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="TaskValidationException"/> class.
        /// </summary>
        /// <param name="message">The message.</param>
        public TaskValidationException(string message) : base(message)
        {
        }
    }
}
