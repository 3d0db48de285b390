/*
 * Forwards progress counts from upgrade code to a BackgroundWorker, whose ReportProgress raises
 * its ProgressChanged event.
 */
using System.ComponentModel;

namespace GalraNo.Hie.Configuration.ProgressReporters
{
  public class BackgroundWorkerProgressReporter : IProgressReporter
  {
    private readonly BackgroundWorker backgroundWorker;

    public BackgroundWorkerProgressReporter(BackgroundWorker backgroundWorker)
    {
      this.backgroundWorker = backgroundWorker;
    }

    public void ReportProgress(int progressCount)
    {
      // The worker must have WorkerReportsProgress set, or this call throws
      // InvalidOperationException.
      backgroundWorker.ReportProgress(progressCount);
    }
  }
}
