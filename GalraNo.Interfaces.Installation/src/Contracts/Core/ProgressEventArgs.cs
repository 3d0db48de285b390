namespace GalraNo.Interfaces.Installation.Contracts.Core
{
    using System;

    /// <summary>
    /// Represents a class used for the progress event arguments
    /// </summary>
    public class ProgressEventArgs : EventArgs
    {
        /// <summary>
        /// Setups a default constructor for this class.
        /// </summary>
        public ProgressEventArgs()
        {
            // Zero percent and an empty state string are the defaults, so a handler never sees a
            // null CurrentStateInfo.
            this.PercentComplete = 0;
            this.CurrentStateInfo = string.Empty;
        }

        /// <summary>
        /// Gets or sets the percent complete associated with the event.
        /// </summary>
        public int PercentComplete { get; set; }

        /// <summary>
        /// Gets or sets the information regarding the current state.
        /// </summary>
        public string CurrentStateInfo { get; set; }       
    }
}
