using GalraNo.iFX.Data.Entity;
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    /// <summary>
    /// Lists the unlocked practice for a grantee-granter pair.
    /// </summary>
    [DataContract(Namespace = NgPpConstants.CONTRACT_NAMESPACE)]
    public class PhrUnlockedPractice : IExtensibleDataObject
    {
        #region -- Public Properties --

        /// <summary>
        /// Extension Data
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Practice id
        /// </summary>
        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Practice name
        /// </summary>
        [Column("practice_name")]
        [DataMember]
        public string PracticeName { get; set; }

        /// <summary>
        /// Person id
        /// </summary>
        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        /// <summary>
        /// is this a failed aggregation
        /// </summary>
        [DataMember]
        [Column("[is_failed_aggr]")]
        public Boolean IsFailedAggregation { get; set; }
        #endregion
    }
}
