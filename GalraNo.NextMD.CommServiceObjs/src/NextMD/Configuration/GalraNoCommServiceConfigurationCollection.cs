using System.Xml;
using System.Collections.Generic;

namespace GalraNo.NextMD.Configuration
{
    /// <summary>
    /// This type is returned by the GalraNoCommServiceConfigurationCollectionHandler object (the caller saw it as XmlNode configSection.)
    /// This type provides the set of configurations for handling communication services.  It overrides the 
    /// List<GalraNoCommServiceConfiguration> object from which it is derived to provide initialization of the list
    /// for each config file section as it occurs.
    /// </summary>
    public class GalraNoCommServiceConfigurationCollection : List<GalraNoCommServiceConfiguration>
    {
        public GalraNoCommServiceConfigurationCollection()
        {
        }
    }//class GalraNoCommServiceConfigurationCollection
}//namespace GalraNo.NextMD.Configuration
