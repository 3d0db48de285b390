using System.Data;
using System.Xml.Serialization;

// The elements of a log4net.config file as XmlSerializer types: <log4net> with its appenders and
// <root>. Element and attribute names are log4net's own.
namespace GalraNo.Hie.Core.Logging
{
    [XmlRoot("log4net", Namespace = "")]
    public class log4net
    {
        [XmlElement("appender", typeof(appender))]
        [XmlElement("root", typeof(root))]
        public object[] children { get; set; }
    }

    public class root
    {
        [XmlElement("level", typeof(level))]
        [XmlElement("appender-ref", typeof(appender_ref))]
        public object[] children { get; set; }
    }

    public class level
    {
        [XmlAttribute]
        public log4netLevel value { get; set; }
    }

    /// <summary>Same order as the configuration's LogLevel, which is converted by number.</summary>
    public enum log4netLevel
    {
        ALL,
        DEBUG,
        INFO,
        WARN,
        ERROR,
        FATAL,
        OFF
    }

    public class appender_ref
    {
        [XmlAttribute("ref")]
        public string name { get; set; }
    }

    public class appender
    {
        [XmlAttribute]
        public string name { get; set; }

        [XmlAttribute]
        public log4netAppenderTypes type { get; set; }

        [XmlElement("bufferSize", typeof(bufferSize))]
        [XmlElement("encrypt", typeof(encrypt))]
        [XmlElement("connectionType", typeof(connectionType))]
        [XmlElement("connectionString", typeof(connectionString))]
        [XmlElement("commandText", typeof(commandText))]
        [XmlElement("parameter", typeof(parameter))]
        [XmlElement("file", typeof(@file))]
        [XmlElement("appendToFile", typeof(appendToFile))]
        [XmlElement("lockingModel", typeof(lockingModel))]
        [XmlElement("param", typeof(param))]
        [XmlElement("layout", typeof(layout))]
        public object[] children { get; set; }
    }

    public enum log4netAppenderTypes
    {
        [XmlEnum("log4net.Appender.RollingFileAppender")]
        log4net_Appender_RollingFileAppender,
        [XmlEnum("log4net.Appender.AdoNetAppender")]
        log4net_Appender_AdoNetAppender_SqlServer
    }

    public class bufferSize
    {
        [XmlAttribute]
        public int value { get; set; }
    }

    public class encrypt
    {
        [XmlAttribute]
        public bool value { get; set; }
    }

    public class connectionType
    {
        [XmlAttribute]
        public connectionTypeTypes value { get; set; }
    }

    public enum connectionTypeTypes
    {
        [XmlEnum("System.Data.SqlClient.SqlConnection, System.Data, Version=1.0.3300.0, Culture=neutral, PublicKeyToken=b77a5c561934e089")]
        System_Data_SqlClient_SqlConnection_System_Data_SqlClient
    }

    public class connectionString
    {
        [XmlAttribute]
        public string value { get; set; }
    }

    public class commandText
    {
        [XmlAttribute]
        public string value { get; set; }
    }

    public class parameter
    {
        [XmlElement("parameterName", typeof(parameterName))]
        [XmlElement("dbType", typeof(dbType))]
        [XmlElement("size", typeof(size))]
        [XmlElement("layout", typeof(layout))]
        public object[] children { get; set; }
    }

    public class parameterName
    {
        [XmlAttribute]
        public string value { get; set; }
    }

    public class dbType
    {
        [XmlAttribute]
        public DbType value { get; set; }
    }

    public class size
    {
        [XmlAttribute]
        public int value { get; set; }
    }

    public class layout
    {
        [XmlAttribute]
        public log4netLayoutTypes type { get; set; }

        [XmlAttribute]
        public string value { get; set; }

        [XmlElement("conversionPattern", typeof(conversionPattern))]
        public object[] parameters { get; set; }
    }

    public enum log4netLayoutTypes
    {
        [XmlEnum("log4net.Layout.PatternLayout")]
        log4net_Layout_PatternLayout
    }

    public class conversionPattern
    {
        [XmlAttribute]
        public string value { get; set; }
    }

    public class @file
    {
        [XmlAttribute]
        public string value { get; set; }
    }

    public class appendToFile
    {
        [XmlAttribute]
        public bool value { get; set; }
    }

    public class lockingModel
    {
        [XmlAttribute]
        public lockingModelTypes type { get; set; }
    }

    public enum lockingModelTypes
    {
        [XmlEnum("log4net.Appender.FileAppender+MinimalLock")]
        log4net_Appender_FileAppender_MinimalLock
    }

    public class param
    {
        [XmlAttribute]
        public string name { get; set; }

        [XmlAttribute]
        public string value { get; set; }
    }
}
