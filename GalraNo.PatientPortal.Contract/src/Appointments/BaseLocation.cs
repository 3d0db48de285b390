namespace GalraNo.PatientPortal.Contract.Appointments
{
    using System.Runtime.Serialization;

    using GalraNo.iFX.Data.Entity;

    /// <summary>
    /// Base Location data contract
    /// </summary>
    [DataContract(Namespace = Contracts.NameSpace)]
    public class BaseLocation
    {
        /// <summary>
        /// Address Line 1
        /// </summary>
        [Column("address_line_1")]
        [DataMember]
        public string AddressLine1 { get; set; }

        /// <summary>
        /// Address Line 2
        /// </summary>
        [Column("address_line_2")]
        [DataMember]
        public string AddressLine2 { get; set; }

        /// <summary>
        /// City
        /// </summary>
        [Column("city")]
        [DataMember]
        public string City { get; set; }

        /// <summary>
        /// State
        /// </summary>
        [DataMember]
        [Column("State")]
        public string State { get; set; }
        /// <summary>
        /// Zip
        /// </summary>
        [Column("zip")]
        [DataMember]
        public string Zip { get; set; }
    }
}
