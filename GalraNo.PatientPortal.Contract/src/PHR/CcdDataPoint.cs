using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// Represents CCD data point
    /// </summary>
    [DataContract(Namespace="http://www.galrano.com/PatientPortal")]
    public sealed class CcdDataPoint : IExtensibleDataObject
    {
        #region Properties

        #region IExtensibleDataObject Members

        /// <summary>
        /// Gets or sets data object 
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        #endregion IExtensibleDataObject Members

        /// <summary>
        /// Represents xpath
        /// </summary>
        [DataMember]
        public string DataPoint { get; set; }

        /// <summary>
        /// Represents column name
        /// </summary>
        [DataMember]
        public string ColumnName { get; set; }
        /// <summary>
        /// Represents list of values
        /// </summary>
        [DataMember]
        public List<string> ColumnValues { get; set; }
        #endregion Properties
    }
}
