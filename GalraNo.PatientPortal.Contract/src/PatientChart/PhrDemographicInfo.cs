/*
 * Holds a patient's demographics for a PHR request: request, person, practice and visit reference
 * ids plus name, birth date, gender, ethnicity and preferred language, each member carrying both a
 * DataMember and a Column attribute.
 */
using System;
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PhrDemographicInfo : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            // Lets members unknown to this contract survive a deserialize-then-serialize round
            // trip.
            get;
            set;
        }

        [DataMember]
        [Column("request_id")]        
        public Guid RequestId
        {
            get;
            set;
        }

        [Column("person_id")]
        [DataMember]
        public Guid PersonId
        {
            get;
            set;
        }

        [DataMember]
        [Column("practice_id")]
        public Guid PracticeId
        {
            get;
            set;
        }

        [Column("visit_ref_id")]
        [DataMember]
        public Guid VisitRefId
        {
            get;
            set;
        }

        [Column("first_name")]
        [DataMember]
        public string FirstName
        {
            get;
            set;
        }

        [DataMember]
        [Column("last_name")]
        public string LastName
        {
            get;
            set;
        }

        /// <summary>
        /// Non-nullable, so a message without it yields default(DateTime), 0001-01-01, and a
        /// missing birth date can't be told apart from that value.
        /// </summary>
        [Column("dob")]
        [DataMember]
        public DateTime DateOfBirth
        {
            get;
            set;
        }

        /// <summary>
        /// A string here, while PersonExport holds gender as a single char.
        /// </summary>
        [DataMember]
        [Column("gender")]
        public string Gender
        {
            get;
            set;
        }

        [DataMember]
        [Column("ethinicity")]
        public string Ethinicity
        {
            get;
            set;
        }

        [Column("preferred_lanaguage")]
        [DataMember]
        public string PreferedLanguage
        {
            get;
            set;
        }
    }
}
