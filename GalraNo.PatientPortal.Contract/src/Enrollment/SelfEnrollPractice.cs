/*
 * A practice offered for patient self-enrollment over WCF: its id, name and an appointment-request
 * setting. Each is mapped to a column by a Column attribute, and unknown members are preserved
 * through ExtensionData.
 */
namespace GalraNo.PatientPortal.Contract.Enrollment
{
    using System;
    using System.Runtime.Serialization;
    using GalraNo.iFX.Data.Entity;

    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public class SelfEnrollPractice : IExtensibleDataObject
    {
        
        private ExtensionDataObject extensionDataObject;

        [DataMember]
        [Column("practice_guid")]
        public Guid PracticeId { get; set; }

        [DataMember]
        [Column("practice_name")]
        public string PracticeName { get; set; }

        /// <summary>
        /// Held as a string rather than a bool, so whatever text the column holds passes through
        /// without conversion.
        /// </summary>
        [DataMember]
        [Column("appt_req_enabled")]
        public string ApptReqEnabled { get; set; }

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataObject;
            }

            set
            {
                this.extensionDataObject = value;
            }
        }
    }
}
