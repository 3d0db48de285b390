using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;

namespace GalraNo.Interfaces.QueueManager.BatchProcessing
{
    /// <summary>
    /// Helper class to assist with the processing of batch state objects.
    /// </summary>
    public class BatchStateHelper
    {
        #region Public Members

        /// <summary>
        /// Method used to calculate process progress given the process state.
        /// </summary>
        /// <param name="state">The <see cref="BatchProcessState"/> state object to evaluate</param>
        /// <returns>Returns an int value from 0 - 100.</returns>
        public static int CalculateProgress(BatchProcessState state)
        {
            // A size of zero or less returns early so the division below never divides by zero.
            if (state.Size <= 0) return 0;
            var totalPopulated = state.Successes + state.Failures;
            if (totalPopulated <= 0) return 0;
            if (totalPopulated > state.Size)
                return 100;

            // Both operands are converted to double because integer division would give 0 for any
            // partial batch.
            var ratio = System.Convert.ToDouble(state.Successes + state.Failures) / System.Convert.ToDouble(state.Size);
            // Convert.ToInt32 rounds to the nearest integer, with halves going to even, so 1 of 8
            // gives 12 and 199 of 200 can report 100 before the batch is done.
            return System.Convert.ToInt32(ratio * 100);

        }

        #endregion //Public Members
    }
}
