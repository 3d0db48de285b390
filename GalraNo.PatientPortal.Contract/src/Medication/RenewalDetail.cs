#region Includes

using System;
using System.Runtime.Serialization;

using GalraNo.PatientPortal.Contract.MasterData;

#endregion

namespace GalraNo.PatientPortal.Contract.Medication
{
    #region Data Contracts

    /// <summary>
    /// Represents a medication that is submitted
    /// for reneal requesting response
    /// </summary>
    [DataContract()]
    public class RenewalDetail
    {
        /// <summary>
        /// ExtensionData
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Holds the Pateint Name
        /// </summary>
        [DataMember()]
        public string PatientName { get; set; }

        /// <summary>
        /// Holds the Request Reason
        /// </summary>
        [DataMember()]
        public string RequestReason { get; set; }

        /// <summary>
        /// Holds the Response Reason
        /// </summary>
        [DataMember()]
        public string ResponseReason { get; set; }

        /// <summary>
        /// Holds the Request Date
        /// </summary>
        [DataMember()]
        public string RequestDate { get; set; }

        /// <summary>
        /// Holds the Response Date
        /// </summary>
        [DataMember()]
        public DateTime? ResponseDate { get; set; }

        /// <summary>
        /// Holds the MedicationReferenceId
        /// </summary>
        [DataMember()]
        public Guid MedicationReferenceId { get; set; }

        /// <summary>
        /// Holds the MedicationDetailList
        /// </summary>
        [DataMember()]
        public MedicationDetail[] MedicationDetailList { get; set; }

        /// <summary>
        /// Holds the PharmacyDetails
        /// </summary>
        [DataMember()]
        public Pharmacy PharmacyDetails { get; set; }
    }

    #endregion
}
