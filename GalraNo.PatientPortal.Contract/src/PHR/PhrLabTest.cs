using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// Phr lab test
    /// </summary>
    [DataContract(Namespace="http://www.galrano.com/PatientPortal")]
    public class PhrLabTest : IExtensibleDataObject
    {
        #region Properties

        #region IExtensibleDataObject Members

        /// <summary>
        /// Gets or sets data object 
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        #endregion IExtensibleDataObject Members

        /// <summary>
        /// Represents lab order name
        /// </summary>
        [Column("test_name")]
        [DataMember]
        public string TestName { get; set; }

        /// <summary>
        /// Represents the order date
        /// </summary>
        [DataMember]
        [Column("date")]
        public string Date { get; set; }

        /// <summary>
        /// Represents the order details
        /// </summary>
        [Column("lab_detail")]
        [DataMember]
        public PhrLabTestDetail[] Details { get; set; }
        #endregion Properties
    }
}
