    /*
     * Implements IErrorReporter with a ReportError that discards its title and description and
     * does nothing.
     */
    using GalraNo.Interfaces.QueueManager.Contracts.Core;

    namespace GalraNo.Interfaces.QueueManager.Core
    {
        public class NullErrorReporter : IErrorReporter
        {
            public void ReportError(string errorTitle, string errorDescription)
            {}
        }
    }
