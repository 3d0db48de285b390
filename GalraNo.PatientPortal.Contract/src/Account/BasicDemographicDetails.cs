/*
 * Carries a person's basic identifying details (names, birth date, email address and zip code) as
 * a data contract keyed by PersonId.
 */
using System;
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class BasicDemographicDetails : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            // Holds members this contract doesn't define, so a deserialize-then-serialize round
            // trip passes them on instead of dropping them.
            get;
            set;
        }

        [DataMember]
        public Guid PersonId
        {
            get;
            set;
        }

        [DataMember]
        public string FirstName
        {
            get;
            set;
        }

        [DataMember]
        public string MiddleName
        {
            get;
            set;
        }

        [DataMember]
        public string LastName
        {
            get;
            set;
        }

        /// <summary>
        /// Not nullable, so when a message omits this member it keeps default(DateTime),
        /// 0001-01-01, rather than null.
        /// </summary>
        [DataMember]
        public DateTime DateOfBirth
        {
            get;
            set;
        }

        /// <summary>
        /// Kept as a plain string; nothing in this class checks its format.
        /// </summary>
        [DataMember]
        public string EmailAddress
        {
            get;
            set;
        }

        [DataMember]
        public string ZipCode
        {
            get;
            set;
        }
    }
}
