/*
 * Request contract for validating an enrollment token. It pairs the security token with an email
 * address and a date of birth, and keeps undeclared members in ExtensionData.
 */
using System;

using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class TokenEnrollmentValidationRequest : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public string SecurityToken { get; set; }

        [DataMember]
        public string EmailAddress { get; set; }

        /// <summary>
        /// Non-nullable, so an omitted date of birth arrives as DateTime.MinValue.
        /// </summary>
        [DataMember]
        public DateTime DateOfBirth { get; set; }


    }
}
