using System;
using System.IO;
using GalraNo.Core.Configuration;

namespace RosettaNetworkUpdate
{
    /// <summary>
    /// One environment's configuration file (ngconfigNN.txt), in the form of the program INI file:
    /// [Data Sources] Source1 names the environment's database DSN, whose section holds UID and PWD;
    /// [Environment] holds ServerDrive (the share the environments sit on), TargetEnvironment (the
    /// environment's folder there) and VersionControlFile (the file that tells the services to
    /// reload, galrano.vcf unless set).
    /// </summary>
    public class NGConfigInfo
    {
        public const string EnvironmentSection = "Environment";
        public const string DefaultVersionControlFile = "galrano.vcf";

        public NGConfigInfo(string configFilePath)
        {
            ConfigFilePath = configFilePath;
            if (!File.Exists(configFilePath))
            {
                return;
            }
            AppConfig config = new AppConfig { INI_FileName = Path.GetFullPath(configFilePath) };
            SourceOne = config.GetDSN();
            if (!string.IsNullOrEmpty(SourceOne))
            {
                UserName = config.GetUID(SourceOne);
                Password = config.GetPWD(SourceOne);
            }
            ServerDrive = config[EnvironmentSection + "/ServerDrive"].GetString();
            TargetEnvironment = config[EnvironmentSection + "/TargetEnvironment"].GetString();
            string vcf = config[EnvironmentSection + "/VersionControlFile"].GetString();
            VersionControlFile = string.IsNullOrEmpty(vcf) ? DefaultVersionControlFile : vcf;
        }

        /// <summary>An environment given by hand (not read from a file).</summary>
        public NGConfigInfo(string serverDrive, string targetEnvironment, string versionControlFile, string sourceOne, string userName, string password)
        {
            ServerDrive = serverDrive;
            TargetEnvironment = targetEnvironment;
            VersionControlFile = versionControlFile;
            SourceOne = sourceOne;
            UserName = userName;
            Password = password;
        }

        public string ConfigFilePath { get; private set; }
        public string SourceOne { get; private set; }
        public string UserName { get; private set; }
        public string Password { get; private set; }
        public string ServerDrive { get; private set; }
        public string TargetEnvironment { get; private set; }
        public string VersionControlFile { get; private set; }

        /// <summary>True when the file names a DSN, a server drive and an environment folder.</summary>
        public bool IsValidNGConfig
        {
            get
            {
                return !string.IsNullOrEmpty(SourceOne) && !string.IsNullOrEmpty(ServerDrive) && !string.IsNullOrEmpty(TargetEnvironment);
            }
        }
    }
}
