/*
 * Extends the base match input result with one settable Input that holds a LabOrderedTestWrapper.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.LabResults;

namespace GalraNo.Interfaces.QueueManager.Contracts.UI.Matching
{
    public class LabOrderedTestInputResult : BaseMatchInputResult
    {
        public LabOrderedTestInputResult()
        {
            
        }
        /// <summary>
        /// Stays null after the empty constructor until a caller assigns it.
        /// </summary>
        public LabOrderedTestWrapper Input { get; set; }
    }
}
