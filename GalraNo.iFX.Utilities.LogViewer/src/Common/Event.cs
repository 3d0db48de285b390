/*
 * Holds one log event read from XML: four string elements (datetime, level, encrypted, message)
 * and an integer index, each matched by its lowercase element name.
 */
using System;
using System.Xml.Serialization;

namespace GalraNo.iFX.Utilities.LogViewer.Common {
    [Serializable]
    public class Event {
        [XmlElement("datetime")]
        public string Datetime { get; set; }
        [XmlElement("level")]
        public string Level { get; set; }
        [XmlElement("encrypted")]
        public string Encrypted { get; set; }
        [XmlElement("message")]
        public string Message { get; set; }
        /// <summary>
        /// XmlSerializer reads this element as an int, so text that is not an integer makes
        /// deserialization fail.
        /// </summary>
        [XmlElement("index", typeof(int))]
        public int Index { get; set; }
        
    }
}
