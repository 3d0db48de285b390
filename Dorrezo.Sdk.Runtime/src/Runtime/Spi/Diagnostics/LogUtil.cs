/*
 * Maps between LogLevel values and their upper-case names, which are used to read and show a log
 * threshold. Parsing ignores case and falls back to Off. Off itself has no name, so it prints as
 * UNKNOWN and parses back to Off.
 */
using System;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
    internal static class LogUtil
    {
        public static string ConvertLevelToString(LogLevel logLevel)
        {
            // Returned for any level without a case below, Off among them.
            string levelText = "UNKNOWN";

            switch (logLevel)
            {
                case LogLevel.Trace:
                    levelText = "TRACE";
                    break;
                case LogLevel.Debug:
                    levelText = "DEBUG";
                    break;
                case LogLevel.Info:
                    levelText = "INFO";
                    break;
                case LogLevel.Warn:
                    levelText = "WARN";
                    break;
                case LogLevel.Error:
                    levelText = "ERROR";
                    break;
            }

            return levelText;
        }

        public static LogLevel ConvertStringToLevel (string slogLevel)
        {
            // Null or empty text means no threshold, so logging is off.
            if (string.IsNullOrEmpty(slogLevel))
            {
                return LogLevel.Off;
            }
            // Upper-casing makes matching case-insensitive, so "warn" and "Warn" both give Warn.
            slogLevel = slogLevel.ToUpperInvariant();

            if ("OFF".Equals(slogLevel))
            {
                return LogLevel.Off;
            }

            else if ("TRACE".Equals(slogLevel))
            {
                return LogLevel.Trace;

            }
            else if ("DEBUG".Equals(slogLevel))
            {
                return LogLevel.Debug;
            }

            else if ("INFO".Equals(slogLevel))
            {
                return LogLevel.Info;
            }
            else if ("WARN".Equals(slogLevel))
            {
                return LogLevel.Warn;

            }
            else if ("ERROR".Equals(slogLevel))
            {
                return LogLevel.Error;
            }

            // Unrecognized text such as "VERBOSE" turns logging off rather than failing.
            return LogLevel.Off;
        }
    }
}
