/*
 * Progress-reporting contract, plus a reporter that ignores every count for callers that need no
 * progress.
 */
namespace GalraNo.Hie.Configuration.ProgressReporters
{
  public interface IProgressReporter
  {
    void ReportProgress(int progressCount);
  }

  public class NullProgressReporter : IProgressReporter
  {
    public void ReportProgress(int progressCount)
    {
    }
  }
}
