using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Documents
{
    /// <summary>
    /// Represents export document
    /// </summary>
    [DataContract(Namespace="http://www.galrano.com/PatientPortal")]
    public sealed class ExportDocument : IExtensibleDataObject
    {   
        #region Properties

        #region IExtensibleDataObject Members

        /// <summary>
        /// Gets or sets data object 
        /// </summary>
        public ExtensionDataObject ExtensionData{ get; set; }

        #endregion IExtensibleDataObject Members

        /// <summary>
        /// Practice id
        /// </summary>
        [DataMember]
        public Guid PracticeId { get; set; }
        /// <summary>
        /// Person id
        /// </summary>
        [DataMember]
        public Guid PersonId { get; set; }

        /// <summary>
        /// Represents document name
        /// </summary>
        [DataMember]
        public string DocumentName { get; set; }
        /// <summary>
        /// Represents document type
        /// </summary>
        [DataMember]
        public string DocumentType { get; set; }
        /// <summary>
        /// Represents data
        /// </summary>
        [DataMember]
        public byte[] DocumentData { get; set; }
        /// <summary>
        /// represents document string
        /// </summary>
        [DataMember]
        public string DocumentString { get; set; }


        #endregion Properties
    }
}
