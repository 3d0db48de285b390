/*
 * Locates, reads and writes an XML settings file named HIEGateway.Config under a root folder given
 * at construction, and keeps the parsed HIEGatewayConfig in memory. LoadConfig fills the in-memory
 * object from disk or resets it to defaults. Callers edit it through Config, and Save writes it
 * back. A file that does not exist yet needs CreateNew first, because Save writes nothing when the
 * file is missing.
 */
using System;
using System.IO;
using System.Xml.Serialization;

namespace GalraNo.Interfaces.RosettaClient.HIEGateway.ConfigFile
{
    public class HIEConfigFile
    {
        private readonly String fileName = @"HIEGateway.Config";
        private String rootPath = string.Empty;
        private HIEGatewayConfig config = new HIEGatewayConfig();

        public HIEConfigFile(String theRootPath)
        {
            rootPath = theRootPath;
        }

        public String ConfigFilePath
        {
            get
            {
                // The root is joined with the platform separator exactly as given, so a root of
                // C:\App on Windows gives C:\App\HIEGateway.Config.
                return rootPath + System.IO.Path.DirectorySeparatorChar + fileName;
            }
        }

        public void LoadConfig()
        {
            if (this.FileExists)
            {
                XmlSerializer xs = new XmlSerializer(typeof(HIEGatewayConfig));
                using (TextReader reader = new StreamReader(this.ConfigFilePath))
                {
                    this.config = (HIEGatewayConfig)xs.Deserialize(reader);
                }
            }
            else
            {
                // A missing file is not an error: the object is reset to a default config with an
                // empty URL, and any earlier in-memory edits are dropped.
                this.config = new HIEGatewayConfig();
            }
        }

        public Boolean FileExists
        {
            get
            {
                return File.Exists(this.ConfigFilePath);
            }
        }

        public HIEGatewayConfig Config
        {
            get
            {
                return this.config;
            }
            set
            {
                this.config = value;
            }
        }

        public void CreateNew()
        {
            using (FileStream fs = File.Create(this.ConfigFilePath))
            {

            }
            this.Save();
        }

        public void Save()
        {
            if (this.FileExists)
            {
                XmlSerializer xs = new XmlSerializer(typeof(HIEGatewayConfig));
                using (TextWriter writer = new StreamWriter(this.ConfigFilePath))
                {
                    xs.Serialize(writer, this.config);
                }
            }
        }
    }
}
