/*
 * Groups configuration settings for one application and instance as name/value string pairs. Items
 * is an array rather than a dictionary, so duplicate names and their order pass through unchanged.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.ConfigurationOptions
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class ConfigurationOptionGroup :
        IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public string Application { get; set; }

        [DataMember]
        public string Instance { get; set; }

        [DataMember]
        public KeyValuePair<string, string>[] Items { get; set; }
    }
}
