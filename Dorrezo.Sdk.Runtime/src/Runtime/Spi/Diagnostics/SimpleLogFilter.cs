namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
    /// <summary>
    /// Holds one threshold level; a message passes when its level is at or above the threshold, so
    /// the enum order of LogLevel decides what gets through.
    /// </summary>
    internal class SimpleLogFilter
    {
        private LogLevel _CurrentLogLevel;

        #region Configuration

        /// <summary>
        /// Unrecognized, null or empty strings set the threshold to Off, and reading back an Off
        /// threshold gives "UNKNOWN".
        /// </summary>
        internal string LogThresholdLevel
        {
            get { return LogUtil.ConvertLevelToString(_CurrentLogLevel); }
            set { _CurrentLogLevel = LogUtil.ConvertStringToLevel(value); }
        }

        #endregion
        /// <summary>
        /// Checks if the log filter considers a given log level to be enabled.
        /// </summary>
        /// <param name="logLevel">The log level to be checked.</param>
        /// <returns>TRUE if the log level is enabled, FALSE otherwise.</returns>
        internal bool IsLevelEnabled(LogLevel logLevel)
        {
            // Compares enum values as integers, so levels must stay declared from most to least
            // verbose.
            return (int)logLevel >= (int)_CurrentLogLevel;
        }

    }
}
