/*
 * A referral reason attached to one request, person, practice and visit. It is a contract with
 * column mappings.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrReferralReason : IExtensibleDataObject
    {
        // Implement ExtensionData
        // For version tolerance
        ExtensionDataObject extensionDataValue;
        public ExtensionDataObject ExtensionData
        {
            get
            {
                return extensionDataValue;
            }
            set
            {
                extensionDataValue = value;
            }
        }

        /// <summary>
        /// The identifying keys map to pi_-prefixed columns while the reason fields do not, so each
        /// column string must match its source exactly.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("pi_request_id")]
        public Guid RequestId { get; set; }

        [iFX.Data.Entity.Column("pi_person_id")]
        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        [iFX.Data.Entity.Column("pi_practice_id")]
        public Guid PracticeId { get; set; }

        [DataMember]
        [iFX.Data.Entity.Column("pi_visit_ref_id")]
        public Guid VisitRefId { get; set; }

        /// <summary>
        /// Identifies the reason row itself, separate from the request and visit keys above.
        /// </summary>
        [DataMember]
        [iFX.Data.Entity.Column("reason_id")]
        public Guid ReasonId { get; set; }

        [iFX.Data.Entity.Column("reason")]
        [DataMember]
        public string Reason { get; set; }

        /// <summary>
        /// Kept as a string and not interpreted here, and nothing in this class filters out rows
        /// that are marked deleted.
        /// </summary>
        [iFX.Data.Entity.Column("delete_ind")]
        [DataMember]
        public string DeleteInd { get; set; }

        /// <summary>
        /// Not nullable, so a missing value becomes DateTime.MinValue.
        /// </summary>
        [iFX.Data.Entity.Column("create_timestamp")]
        [DataMember]
        public DateTime CreateTimestamp { get; set; }
    }
}
