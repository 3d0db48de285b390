/*
 * Shows the outcome of a commit in a modal ReprocessReportForm that lists its success, hold, skip
 * and deleted counts.
 */
using System.Windows.Forms;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinEditors;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.UI.Processing
{
    public class CommitResultFormReporter : ICommitResultReporter
	{
        /// <summary>
        /// The call blocks until the user closes the report. The result must not be null, because
        /// its four counts are read directly.
        /// </summary>
        public void ReportResult( CommitResult result )
        {
            new ReprocessReportForm
            {
                Successes = result.SuccessCount,
                Holds = result.HoldCount,
                Skips = result.SkipCount,
                Deletes = result.DeletedCount
            }.ShowDialog();
        }
	}
}
