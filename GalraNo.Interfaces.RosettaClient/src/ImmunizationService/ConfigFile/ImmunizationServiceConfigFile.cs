using System;
using System.IO;
using System.Xml.Serialization;

namespace GalraNo.Interfaces.RosettaClient.ImmunizationService.ConfigFile
{
    /// <summary>
    /// ImmunizationService.Config in the services' folder: its presence adds the immunization
    /// service to the console (as HIEGateway.Config does the gateway).
    /// </summary>
    public class ImmunizationServiceConfigFile
    {
        private const string FileName = "ImmunizationService.Config";
        private readonly string rootPath;

        public ImmunizationServiceConfigFile(string theRootPath)
        {
            rootPath = theRootPath;
            Config = new ImmunizationServiceConfig();
        }

        public string ConfigFilePath
        {
            get { return rootPath + Path.DirectorySeparatorChar + FileName; }
        }

        public bool FileExists
        {
            get { return File.Exists(ConfigFilePath); }
        }

        public ImmunizationServiceConfig Config { get; set; }

        public void LoadConfig()
        {
            if (!FileExists)
            {
                Config = new ImmunizationServiceConfig();
                return;
            }
            XmlSerializer xs = new XmlSerializer(typeof(ImmunizationServiceConfig));
            using (TextReader reader = new StreamReader(ConfigFilePath))
            {
                Config = (ImmunizationServiceConfig)xs.Deserialize(reader);
            }
        }

        public void CreateNew()
        {
            File.Create(ConfigFilePath).Dispose();
            Save();
        }

        public void Save()
        {
            XmlSerializer xs = new XmlSerializer(typeof(ImmunizationServiceConfig));
            using (TextWriter writer = new StreamWriter(ConfigFilePath))
            {
                xs.Serialize(writer, Config);
            }
        }
    }
}
