/*
 * Gives every logger it creates the same file appender and level filter. Configure copies the file
 * name and threshold from LogConfiguration onto those two shared objects.
 */
namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
    /// <summary>
    /// Basic Logging Factory Implementation that supplies file logging.
    /// </summary>
    /// <exclude/>
    internal class SimpleLogFactory : ILogFactory
    {
        private SimpleFileAppender _Appender = new SimpleFileAppender();
        private SimpleLogFilter _Filter = new SimpleLogFilter();

        public void Configure()
        {
            if(_Appender != null)
            {
                _Appender.DestinationLogFileName = LogConfiguration.SimpleLogFilename;
            }
            
            if(_Filter != null)
            {
                _Filter.LogThresholdLevel = LogConfiguration.SimpleLogLevel;
            }
        }

        public ILog GetInstance(string name)
        {
            // Each call creates a new SimpleLog that shares the factory's appender and filter.
            return new SimpleLog(_Appender, _Filter, name);
        }
    }
}
