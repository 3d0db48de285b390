/*
 * Carries one person's identity for export: a single Name next to split first, middle and last
 * names, a one-character gender code, an optional birth date and external ids.
 */
using System;
using System.Net.Mail;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Export
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PersonExport : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }

        [DataMember]
        public Guid PersonId
        {
            get;
            set;
        }

        /// <summary>
        /// Set independently of FirstName, MiddleName and LastName; nothing here builds one from
        /// the others or checks that they agree.
        /// </summary>
        [DataMember]
        public string Name { get; set; }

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
        /// A char, so a message without this member leaves '\0' rather than null.
        /// </summary>
        [DataMember]
        public char Gender
        {
            get;
            set;
        }

        /// <summary>
        /// Nullable, so an unknown birth date travels as null instead of a default date.
        /// </summary>
        [DataMember]
        public DateTime? DateOfBirth
        {
            get;
            set;
        }

        [DataMember]
        public string ExternalId { get; set; }
        [DataMember]
        public string ExternalSiteId { get; set; }
    }
}
