/*
 * Holds one log entry's level, time and message and renders them as a single line of text, in
 * which messages at error levels are kept whole and all others are cut to 300 characters.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.UnitTest
{
    internal class LogEntryAgentTest
    {
        public LogLevel LogLevel { get; set; }
        public String Message { get; set; }

        public DateTime DateTime { get; set; }

        /// <summary>
        /// Levels whose messages ToString keeps uncut.
        /// </summary>
        private static readonly List<LogLevel> ErrorLogLevels = new List<LogLevel>
                                                                    {
                                                                        LogLevel.FatalError,
                                                                        LogLevel.Error,
                                                                        LogLevel.InformativeAndError
                                                                    };

        public override string ToString()
        {

            if (ErrorLogLevels.Contains(LogLevel))
            {
                return LogLevel + " - " + DateTime + ": " + Message;
            }

            // A 450-character message becomes its first 300 characters plus "...", 303 in all; one
            // of 300 or fewer stays as is.
            return LogLevel + " - " + DateTime + ": " +
                   (Message.Length > 300 ? Message.Substring(0, 300) + "..." : Message);
        }
    }
}
