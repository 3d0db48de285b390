/*
 * Base contract for PHR types that carry a practice Guid and a practice name, each tagged with a
 * Column name.
 */
using GalraNo.iFX.Data.Entity;
using GalraNo.PatientPortal.Contract.Account;
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    [DataContract(Namespace = "http://www.healthportal.example/PatientPortal")]
    public class PhrPracticeBase : IExtensibleDataObject
    {
        #region IExtensibleDataObject Implementation
        public ExtensionDataObject ExtensionData { get; set; }
        #endregion

        /// <summary>
        /// The Column tag is nx_practice_id while the property is PracticeId, so a rename on either
        /// side must be checked against the other.
        /// </summary>
        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

    	[DataMember]
		[Column("practice_name")]
		public string PracticeName { get; set; }
    }
}
