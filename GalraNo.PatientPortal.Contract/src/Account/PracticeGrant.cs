/*
 * Carries one grant record over the service contract, tying a securable and module to a practice
 * along with an enabled indicator. Each Column attribute names the column its property pairs with,
 * and each DataMember exposes the property to DataContractSerializer. ExtensionData holds elements
 * this type does not know, so a round trip keeps them.
 */
using System;
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{    
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PracticeGrant : IExtensibleDataObject
    {
        private ExtensionDataObject _extensionData;
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }

        [Column("securable_id")]
        [DataMember]
        public Guid SecurableId { get; set; }
        [Column("securable_name")]
        [DataMember]
        public string SecurableName { get; set; }
        [Column("module_id")]
        [DataMember]
        public Guid ModuleId { get; set; }
        [Column("nx_practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }
        /// <summary>
        /// Kept as a string from enabled_ind rather than a bool, so callers compare its text and
        /// must handle null.
        /// </summary>
        [Column("enabled_ind")]
        [DataMember]
        public String IsEnabled { get; set; }
    }
}
