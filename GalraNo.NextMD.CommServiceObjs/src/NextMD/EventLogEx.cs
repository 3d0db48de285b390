using System;
using System.Diagnostics;

namespace GalraNo.NextMD
{
    /// <summary>Writes to the Windows event log without failing the caller.</summary>
    public static class EventLogEx
    {
        /// <summary>Writes the entry under the source (created where missing); false where the log could not be written.</summary>
        public static bool WriteEntrySafe(string source, string message, EventLogEntryType type)
        {
            try
            {
                if (!EventLog.SourceExists(source))
                    EventLog.CreateEventSource(source, "Application");
                EventLog.WriteEntry(source, message, type);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }
    }
}
