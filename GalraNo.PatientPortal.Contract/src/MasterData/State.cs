#region Includes

using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// Represents State of the Patient
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class State : IExtensibleDataObject
    {
        #region Contract Propeties

        /// <summary>
        /// ExtensionData
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// StateCode
        /// </summary>
        [DataMember()]
        [Column("state_code")]
        public string StateCode { get; set; }

        /// <summary>
        /// StateName
        /// </summary>
        [DataMember()]
        [Column("state_name")]
        public string StateName { get; set; }

        #endregion
    }
}
