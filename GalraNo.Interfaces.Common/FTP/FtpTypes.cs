using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace GalraNo.Interfaces.Common.FTP
{
    /// <summary>Whether an FTP agent fetches files from the server or sends files to it.</summary>
    public enum FtpType
    {
        Download,
        Upload
    }

    /// <summary>Settings of one FTP transfer agent (an ftpAgent element of the Rosetta configuration).</summary>
    [Serializable]
    public class FTPOptions
    {
        public string AgentName { get; set; }
        public FtpType FtpType { get; set; }
        public string UID { get; set; }
        public string Password { get; set; }
        public string FtpRemotePath { get; set; }
        public string FtpInputFilePath { get; set; }
        public string FtpOutputFilePath { get; set; }
        /// <summary>Seconds between two polls.</summary>
        public int FtpPollingInterval { get; set; }

        public static FTPOptions FromXml(XElement element)
        {
            FtpType type;
            int interval;
            return new FTPOptions
            {
                AgentName = (string)element.Attribute("name"),
                FtpType = Enum.TryParse((string)element.Attribute("type"), true, out type) ? type : FtpType.Download,
                UID = (string)element.Attribute("uid"),
                Password = (string)element.Attribute("password"),
                FtpRemotePath = (string)element.Attribute("remotePath"),
                FtpInputFilePath = (string)element.Attribute("inputPath"),
                FtpOutputFilePath = (string)element.Attribute("outputPath"),
                FtpPollingInterval = int.TryParse((string)element.Attribute("pollingInterval"), out interval) ? interval : 60
            };
        }

        public XElement ToXml()
        {
            return new XElement("ftpAgent", new XAttribute("name", AgentName ?? string.Empty), new XAttribute("type", FtpType),
                new XAttribute("uid", UID ?? string.Empty), new XAttribute("password", Password ?? string.Empty),
                new XAttribute("remotePath", FtpRemotePath ?? string.Empty), new XAttribute("inputPath", FtpInputFilePath ?? string.Empty),
                new XAttribute("outputPath", FtpOutputFilePath ?? string.Empty), new XAttribute("pollingInterval", FtpPollingInterval));
        }
    }

    /// <summary>Service-wide FTP settings.</summary>
    [Serializable]
    public class FTPSettings
    {
        public bool VerboseLogging { get; set; }
    }

    /// <summary>The FTP part of the Rosetta configuration (rosettaSection/ftpConfig): settings and agents.</summary>
    [Serializable]
    public class FTPConfiguration
    {
        public FTPConfiguration()
        {
            Settings = new FTPSettings();
            Options = new List<FTPOptions>();
        }

        public FTPSettings Settings { get; private set; }
        public List<FTPOptions> Options { get; private set; }

        public static FTPConfiguration FromXml(XElement element)
        {
            FTPConfiguration result = new FTPConfiguration();
            if (element != null)
            {
                result.Settings.VerboseLogging = string.Equals((string)element.Attribute("verboseLogging"), "true", StringComparison.OrdinalIgnoreCase);
                result.Options.AddRange(element.Elements("ftpAgent").Select(FTPOptions.FromXml));
            }
            return result;
        }

        public XElement ToXml()
        {
            return new XElement("ftpConfig", new XAttribute("verboseLogging", Settings.VerboseLogging ? "true" : "false"),
                Options.Select(o => o.ToXml()));
        }
    }

    /// <summary>One transfer (or failure) of an FTP agent, raised by the transfer code.</summary>
    public class FtpEventArgs : EventArgs
    {
        public FtpEventArgs(string agent, string filename, string status, int count, string timeStamp)
        {
            Agent = agent;
            Filename = filename;
            Status = status;
            Count = count;
            TimeStamp = timeStamp;
        }

        public string Agent { get; private set; }
        public string Filename { get; private set; }
        public string Status { get; private set; }
        public int Count { get; private set; }
        public string TimeStamp { get; private set; }
        public string Message { get { return Status; } }
    }

    /// <summary>One FTP transfer as sent to the console over remoting (copied by value).</summary>
    [Serializable]
    public class FTPMetrics
    {
        public string Name { get; set; }
        public int Count { get; set; }
        public string Status { get; set; }
        public string FileName { get; set; }
        public string TimeStamp { get; set; }
    }

    /// <summary>Callbacks of the older FTP service interface to its console.</summary>
    public interface IFTPClientEventHandler
    {
        void UpdateFTPAgentSummary(FTPMetrics metrics);
        void ServiceClosing();
    }

    /// <summary>The older FTP service interface (RosettaFTPServer).</summary>
    public interface IFTPServerCommunication
    {
        void Register(IFTPClientEventHandler clientEventHandler);
        void UnRegister();
        List<FTPOptions> GetAgentList();
        void Start();
        void Stop();
        void ServerClosing();
    }
}
