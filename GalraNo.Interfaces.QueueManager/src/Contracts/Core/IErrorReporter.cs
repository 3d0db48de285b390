/*
 * Contract for reporting an error as a title and a description.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Core
{
	public interface IErrorReporter
    {
        void ReportError(string errorTitle, string errorDescription);
    }
}
