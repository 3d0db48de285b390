/*
 * Carries one log record through a WCF data contract. It holds identifiers, an optional byte
 * payload, audit user and time fields, optional admit and discharge times, and two flags. Every
 * property except ExtensionData is a DataMember, so the DataContractSerializer writes each of them
 * under the shared portal namespace.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal", IsReference = false)]
    public class CcdaLogData : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members

        /// <summary>
        /// Holds elements the serializer receives but this class does not declare, so a round trip
        /// keeps them instead of dropping them.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        public Guid row_id { get; set; }

        [DataMember]
        public Guid nx_practice_id { get; set; }

        [DataMember]
        public Guid nx_patient_id { get; set; }

        [DataMember]
        public Guid site_id { get; set; }

        [DataMember]
        public Guid System_ID { get; set; }

        [DataMember]
        public string external_client_id { get; set; }

        [DataMember]
        public string external_client_Name { get; set; }

        [DataMember]
        public string external_patient_id { get; set; }

        [DataMember]
        public string external_mrn_id { get; set; }

        /// <summary>
        /// DataContractSerializer writes this array as base64 text, and a null array as nil.
        /// </summary>
        [DataMember]
        public byte[] contents { get; set; }

        [DataMember]
        public string insert_ind { get; set; }

        [DataMember]
        public string note { get; set; }

        [DataMember]
        public Int32 modified_by { get; set; }

        [DataMember]
        public Int32 created_by { get; set; }

        [DataMember]
        public DateTime create_timestamp { get; set; }

        [DataMember]
        public DateTime modify_timestamp { get; set; }

        /// <summary>
        /// Nullable, unlike the two timestamps above, so an unset time is sent as nil rather than
        /// DateTime.MinValue.
        /// </summary>
        [DataMember]
        public Nullable<DateTime> Patient_Admit_timestamp { get; set; }

        [DataMember]
        public Nullable<DateTime> Patient_Discharge_timestamp { get; set; }

        [DataMember]
        public string Patient_Encounter_ID { get; set; }

        [DataMember]
        public bool Send_Enroll_Email { get; set; }

        [DataMember]
        public bool Send_CCD_Email { get; set; }
    }
}
