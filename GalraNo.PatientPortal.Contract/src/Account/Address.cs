#region Includes

using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.Account
{
    /// <summary>
    /// Represents an Address associated to a Patient
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class Address : IExtensibleDataObject
    {
        #region Contract Properties
        /// <summary>
        /// Holds any data members that arrive in the serialized message but are not declared on
        /// this contract, so they survive when the Address is deserialized and sent back. This
        /// property carries neither DataMember nor Column, so it is never written as a member of
        /// its own and never maps to a database column; code that loads an Address from the
        /// database leaves it unset.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Address ID 
        /// </summary>
        [DataMember()]
        [Column("address_id")]
        public Guid AddressId { get; set; }

        /// <summary>
        /// Person ID 
        /// </summary>
        [DataMember()]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        /// <summary>
        /// Address Line_1 
        /// </summary>
        [DataMember()]
        [Column("address_line1")]
        public string AddressLine1 { get; set; }

        /// <summary>
        /// Address Line_2 
        /// </summary>
        [DataMember()]
        [Column("address_line2")]
        public string AddressLine2 { get; set; }

        /// <summary>
        /// Address Line_3
        /// </summary>
        [DataMember()]
        [Column("address_line3")]
        public string AddressLine3 { get; set; }

        /// <summary>
        /// City
        /// </summary>
        [DataMember()]
        [Column("city")]
        public string City { get; set; }

        /// <summary>
        /// Zip_   
        /// </summary>
        [DataMember()]
        [Column("zip_code")]
        public string ZipCode { get; set; }

        /// <summary>
        /// State
        /// </summary>
        [DataMember()]
        [Column("state")]
        public string State { get; set; }

        /// <summary>
        /// AddressType
        /// </summary>
        [DataMember()]
        [Column("address_type")]
        public int AddressType { get; set; }

        #endregion
    }
}
