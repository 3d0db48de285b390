using System;
using System.Diagnostics;

namespace GalraNo.Interfaces.RosettaClient.ImmunizationService
{
    /// <summary>The immunization service entry: its admin site, opened in the browser for its configuration.</summary>
    public class ImmunizationServiceWrapper
    {
        public ImmunizationServiceWrapper(string configUrl)
        {
            if (string.IsNullOrEmpty(configUrl))
            {
                throw new Exception("Immunization service config URL is empty.");
            }
            ConfigUrl = configUrl;
        }

        public string ConfigUrl { get; private set; }

        public string Name
        {
            get { return "Immunization Service"; }
        }

        public void OpenConfigurationOptions()
        {
            Process.Start(ConfigUrl);
        }
    }
}
