using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    /// <summary>
    /// EnrolmentSettings Details
    /// </summary>
    [DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
    public class EnrolmentSettings : IExtensibleDataObject
    {
        #region -- Public Properties --

        /// <summary>
        /// Extension Data
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Practice Id
        /// </summary>
        [DataMember, Column("practice_guid")]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Self Enrol Enabled
        /// </summary>
        [DataMember, Column("self_enrl_enabled")]
        public Boolean SelfEnrolEnabled { get; set; }

        /// <summary>
        /// Enrol Appointment Request Enabled
        /// </summary>
        [DataMember,Column("appt_req_enabled")]
        public Nullable<Boolean> EnrolAppointmentRequestEnabled { get; set; }

        #endregion
    }
}
