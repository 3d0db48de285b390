/*
 * Carries one unenrollment reason over the service contract, as a Guid id and text mapped to the
 * row_id and reason columns.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{    
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class UnenrollmentReason : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        /// <summary>
        /// Keeps unrecognized serialized members so they survive a round trip.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        [Column("row_id")]        
        public Guid UnenrollmentReasonId { get; set; }

        [DataMember]
        [Column("reason")]        
        public string UnenrollmentReasonText { get; set; }
    }
}
