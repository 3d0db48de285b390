using System.Runtime.Serialization;

using GalraNo.NextMD.Guardian;
namespace GalraNo.NextMD.FootHold.Contracts
{
    /// <summary>
    /// Declared in GalraNo.NextMD.FootHold.Contracts, unlike the Research sibling contracts, so
    /// its default wire namespace differs.
    /// </summary>
    [DataContract]
    public class PatientSearchResultContract
    {
        [DataMember]
        public NGWebPatient Data { get; set; }

        public PatientSearchResultContract()
        {
            this.Data = null;            
        }

        public PatientSearchResultContract(NGWebPatient data)
        {
            this.Data = data;            
        }
    }
}
