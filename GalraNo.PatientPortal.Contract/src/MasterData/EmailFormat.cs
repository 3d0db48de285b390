/*
 * An email format choice made of an integer id and a name, sent over WCF. With no Column
 * attributes, nothing here maps it to columns, and ExtensionData keeps unknown members across
 * round trips.
 */
namespace GalraNo.PatientPortal.Contract.MasterData
{
    using System.Runtime.Serialization;

    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public class EmailFormat : IExtensibleDataObject
    {
        private ExtensionDataObject extensionDataObject;

        [DataMember]
        public int EmailFormatId { get; set; }

        [DataMember]
        public string EmailFormatName { get; set; }

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataObject;
            }

            set
            {
                this.extensionDataObject = value;
            }
        }
    }
}
