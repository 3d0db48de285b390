#region Includes

using System.Runtime.Serialization;

#endregion


namespace GalraNo.PatientPortal.Contract.DBResources
{
    #region DataContracts

    /// <summary>
    /// Represents result set for dashboard chart data
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class DBResourceChartData : IExtensibleDataObject
    {
        /// <summary>
        /// ExtensionData
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Holds TotalCount
        /// </summary>
        [DataMember()]
        public int TotalCount { get; set; }

        /// <summary>
        /// Holds HumanReviewRequiredCount
        /// </summary>
        [DataMember()]
        public int HumanReviewRequiredCount { get; set; }

        /// <summary>
        /// Holds MachineTranslatedCount
        /// </summary>
        [DataMember()]
        public int MachineTranslatedCount { get; set; }

        /// <summary>
        /// Holds HumanTranslatedCount
        /// </summary>
        [DataMember()]
        public int HumanTranslatedCount { get; set; }

        /// <summary>
        /// Holds TranslationRequiredCount
        /// </summary>
        [DataMember()]
        public int TranslationRequiredCount { get; set; }

    }

    #endregion
}
