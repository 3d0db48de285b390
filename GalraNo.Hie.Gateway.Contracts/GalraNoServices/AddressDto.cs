using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts
{
    /// <summary>A postal address as the gateway's services carry it.</summary>
    [DataContract]
    public class AddressDto
    {
        [DataMember]
        public string CountryCode { get; set; }

        [DataMember]
        public string AddressLine1 { get; set; }

        [DataMember]
        public string AddressLine2 { get; set; }

        [DataMember]
        public string City { get; set; }

        [DataMember]
        public string StateCode { get; set; }

        [DataMember]
        public string PostalCode { get; set; }

        [DataMember]
        public string AddressTypeCode { get; set; }
    }
}
