/*
 * Reports an error by showing a modal exception dialog marked recoverable, which blocks the caller
 * until the dialog closes.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Core;

namespace GalraNo.Interfaces.QueueManager.UI.Error
{
    class FormErrorReporter : IErrorReporter
    {
        public void ReportError(string errorTitle, string errorDescription)
        {
            new ExceptionDisplayForm(errorTitle, errorDescription) { ErrorIsRecoverable = true }.ShowDialog();
        }
    }
}
