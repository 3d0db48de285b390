using System;
using System.Collections.Generic;
using System.Xml;

namespace GalraNo.EMR.Lab.Common.BusinessEntity
{
    /// <summary>
    /// The stored configuration of the immunization registry agents: one XML document
    /// (configuration/galranoQuerriesSection/agents). New until it has been read from or written to the database.
    /// </summary>
    public class ImmRegistryConfigOptions
    {
        public ImmRegistryConfigOptions()
        {
            IsNew = true;
        }

        public int OptionsId { get; set; }

        public string RegistryConfigurations { get; set; }

        public bool IsNew { get; set; }

        /// <summary>The configuration must be a well-formed XML document.</summary>
        public IList<string> Validate()
        {
            List<string> errors = new List<string>();
            if (string.IsNullOrEmpty(RegistryConfigurations))
            {
                errors.Add("Registry configurations are empty.");
                return errors;
            }
            try
            {
                XmlDocument doc = new XmlDocument();
                doc.XmlResolver = null;
                doc.LoadXml(RegistryConfigurations);
            }
            catch (XmlException ex)
            {
                errors.Add("Registry configurations are not valid XML: " + ex.Message);
            }
            return errors;
        }
    }
}
