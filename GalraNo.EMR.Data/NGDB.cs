using System;
using System.Diagnostics;

namespace GalraNo.EMR.Data
{
    /// <summary>Text helpers of the EMR screens' SQL: a value's quotes doubled for a literal, and undone.</summary>
    public static class NGDB
    {
        /// <summary>The text with each single quote doubled (as an SQL literal holds it).</summary>
        public static string EscapeSpecialChars(string text)
        {
            return text == null ? null : text.Replace("'", "''");
        }

        /// <summary>The text with doubled single quotes made single again.</summary>
        public static string UnEscapeString(string text)
        {
            return text == null ? null : text.Replace("''", "'");
        }
    }

    /// <summary>Writes the EMR screens' errors to the trace.</summary>
    public class EventTracer
    {
        private static readonly EventTracer s_instance = new EventTracer();
        public static EventTracer Instance { get { return s_instance; } }

        public void LogEvent(Exception ex)
        {
            Trace.WriteLine(ex.ToString());
        }
    }
}
