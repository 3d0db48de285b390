/*
 * Builds Batch objects from Infragistics grid rows by column key. It uses the base helpers'
 * defaults of empty string, Guid.Empty or 0 for cells without a value. The state column goes
 * through BatchStateHelper, which throws for text it does not know. So a row with an empty or
 * unexpected state makes CreateBatchFromGridRow throw instead of returning a partial batch.
 */
using Infragistics.Win.UltraWinGrid;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Core
{
    public class BatchGridRowHelper : GridRowHelper
    {
        public static Batch CreateBatchFromGridRow(UltraGridRow gridRow)
        {
            return new Batch
                       {
                           PendingCount = GetColumnIntValueOrDefault(gridRow, "Pending"),
                           UniqId = GetColumnGuidValueOrDefault(gridRow, "uniq_id"),
                           Name = GetColumnValueOrDefault(gridRow, "batch_name"),
                           AgentName = GetColumnValueOrDefault(gridRow, "agent_name"),
                           Type = GetColumnValueOrDefault(gridRow, "batch_type"),
                           State = GetQuaviNiatryStateFromGridRow(gridRow),
                           TotalItems = GetColumnIntValueOrDefault(gridRow, "total_items_in_batch"),
                           SuccessCount = GetColumnIntValueOrDefault(gridRow, "success_count"),
                           FailureCount = GetColumnIntValueOrDefault(gridRow, "failure_count")
                       };
        }

        private static QuaviNiatryState.State GetQuaviNiatryStateFromGridRow(UltraGridRow gridRow)
        {
            string stateString = GetColumnValueOrDefault(gridRow, "state");
            return BatchStateHelper.GetStateFromString(stateString);
        }


        /// <summary>
        /// Returns the id as text rather than as a Guid, and returns empty when the row has no
        /// value.
        /// </summary>
        public static string GetIdFromGridRow(UltraGridRow gridRow)
        {
            return GetColumnValueOrDefault(gridRow, "uniq_id");
        }
    }
}
