using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.iFX.Utilities.LogViewer
{
    /// <summary>
    /// A log as the viewer saves its searchable copy: a logfile element holding one event element an
    /// entry (index, datetime, level, message; other elements are not read).
    /// </summary>
    [XmlRoot("logfile")]
    public class LogFile
    {
        [XmlElement("event")]
        public List<LogEvent> Events = new List<LogEvent>();
    }

    public class LogEvent
    {
        [XmlElement("index")]
        public int Index;

        [XmlElement("datetime")]
        public string Datetime;

        [XmlElement("level")]
        public string Level;

        [XmlElement("message")]
        public string Message;
    }
}
