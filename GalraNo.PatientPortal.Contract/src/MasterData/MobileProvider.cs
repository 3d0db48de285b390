/*
 * Pairs a mobile provider's display name with its domain as a data contract, each member also
 * carrying a Column attribute naming domain or name.
 */
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class MobileProvider : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            // Keeps unknown incoming members for round trips.
            get;
            set;
        }
        
        [DataMember]
        [Column("domain")]
        public string MobileProviderDomain
        {
            get;
            set;
        }

        [Column("name")]
        [DataMember]
        public string MobileProviderName
        {
            get;
            set;
        }
    }
}
