using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// Represent PHR response class
    /// </summary>
    [DataContract(Namespace="http://www.galrano.com/PatientPortal")]
    public class PhrResponseResult : IExtensibleDataObject
    {   
        #region Properties

        #region IExtensibleDataObject Members

        /// <summary>
        /// Gets or sets data object 
        /// </summary>
        public ExtensionDataObject ExtensionData{ get; set; }

        #endregion IExtensibleDataObject Members

        /// <summary>
        /// Represents response code 
        /// </summary>
        [DataMember]
        public bool IsSuccess { get; set; }

        /// <summary>
        /// Represents data and custom response messages
        /// </summary>
        [DataMember]
        public string[] Errors { get; set; }
        #endregion Properties
    }
}
