namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation
{
    using System;
    using System.Collections.Generic;

    using GalraNo.Interfaces.Installation.Contracts.Core;

    /// <summary>
    /// Test helper to record calls to ProgressDisplay.ProgressUpdated.
    /// </summary>
    public class ProgressHelper
    {
        /// <summary>
        /// Initializes a new instance of the ProgressHelper class
        /// </summary>
        public ProgressHelper()
        {
            // Created up front so the handler can record without a null check.
            this.EventCalls = new List<ProgressEventArgs>();
        }

        /// <summary>
        /// Gets or sets the event calls.
        /// </summary>
        public List<ProgressEventArgs> EventCalls { get; set; }

        /// <summary>
        /// Recorder for each call to ProgressDisplay.ProgressUpdated
        /// </summary>
        /// <param name="sender">The sender</param>
        /// <param name="e">The event args</param>
        public void ProgressHelper_ProgressUpdated(object sender, EventArgs e)
        {
            // The as cast stores null for arguments of another type instead of throwing, so every
            // call is still counted.
            this.EventCalls.Add(e as ProgressEventArgs);
        }
    }
}
