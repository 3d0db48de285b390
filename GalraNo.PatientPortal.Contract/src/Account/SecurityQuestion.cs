/*
 * A WCF data contract carrying one security question as an integer id and its text, with each
 * Column attribute naming the column the property maps to. Members this class does not define
 * survive a round trip through ExtensionData.
 */
namespace GalraNo.PatientPortal.Contract.Account
{
    using System.Runtime.Serialization;
    using GalraNo.iFX.Data.Entity;

    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public class SecurityQuestion : IExtensibleDataObject
    {
        private ExtensionDataObject extensionDataObject;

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

        [DataMember]
        [Column("question_id")]
        public int QuestionId { get; set; }

        [DataMember]
        [Column("question")]
        public string Question { get; set; }
    }
}
