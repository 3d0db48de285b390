/*
 * Defines the account data contract for a person's name, birth date, gender, external IDs,
 * address, contact details, login and security answers, exchanged through DataContractSerializer
 * under the PatientPortal namespace. Each serialized property also carries a Column attribute
 * giving its snake_case column name, so one shape serves both the service contract and data
 * mapping.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PersonDetail : IExtensibleDataObject
    {
        [DataMember]
        [Column("first_name")]
        public string FirstName { get; set; }

        [DataMember]
        [Column("middle_name")]
        public string MiddleName { get; set; }

        [DataMember]
        [Column("last_name")]
        public string LastName { get; set; }

        /// <summary>
        /// Nullable, so an unknown birth date stays null rather than becoming DateTime.MinValue.
        /// </summary>
        [DataMember]
        [Column("date_of_birth")]
        public DateTime? DateOfBirth { get; set; }

        /// <summary>
        /// A non-nullable Char: when gender is not supplied it holds '\0', not null.
        /// </summary>
        [DataMember]
        [Column("gender")]
        public Char Gender { get; set; }

        [DataMember]
        [Column("external_id")]
        public string ExternalId { get; set; }

        [DataMember]
        [Column("external_site_id")]
        public string ExternalSiteId { get; set; }

        [DataMember]
        [Column("address_line1")]
        public string AddressLine1 { get; set; }

        [DataMember]
        [Column("address_line2")]
        public string AddressLine2 { get; set; }

        [DataMember]
        [Column("address_line3")]
        public string AddressLine3 { get; set; }

        [DataMember]
        [Column("city")]
        public string City { get; set; }

        [DataMember]
        [Column("state")]
        public string State { get; set; }

        [DataMember]
        [Column("zip_code")]
        public string ZipCode { get; set; }

        [DataMember]
        [Column("country")]
        public string Country { get; set; }

        [DataMember]
        [Column("email_address")]
        public string EmailAddress { get; set; }

        [DataMember]
        [Column("phone_number")]
        public string PhoneNumber { get; set; }

        [DataMember]
        [Column("phone_extension")]
        public string PhoneExtension { get; set; }

        [DataMember]
        [Column("username")]
        public string Username { get; set; }

        [DataMember]
        [Column("password")]
        public string Password { get; set; }

        /// <summary>
        /// A plain int, so a missing question ID reads as 0.
        /// </summary>
        [DataMember]
        [Column("security_question_id")]
        public int SecurityQuestionId { get; set; }

        [DataMember]
        [Column("security_question_answer")]
        public string SecurityQuestionAnswer { get; set; }

        [DataMember]
        [Column("forgot_password_question")]
        public string ForgotPasswordQuestion { get; set; }

        [DataMember]
        [Column("forgot_password_answer")]
        public string ForgotPasswordAnswer { get; set; }

        /// <summary>
        /// Not marked DataMember; implementing IExtensibleDataObject lets the serializer keep
        /// members it does not recognize in this bag and write them back out on reserialization.
        /// </summary>
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData { get; set; }
    }
}
