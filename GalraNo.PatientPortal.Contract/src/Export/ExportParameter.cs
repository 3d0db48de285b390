namespace GalraNo.PatientPortal.Contract.Export
{
    #region Namespaces

    using System.Runtime.Serialization;

    #endregion

    ///<summary>
    ///Contract for passing information of single export parameter.
    ///</summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class ExportParameter : IExtensibleDataObject
    {

        #region Public Properties

        /// <summary>
        /// Gets or sets Export Parameter Name.
        /// </summary>        
        [DataMember]
        public string Name { get; set; }

        /// <summary>
        /// Gets or sets Export Parameter Value.
        /// </summary>        
        [DataMember]
        public object Value { get; set; }

        #endregion

        #region Interface IExtensibleDataObject

        /// <summary>
        /// Gets or sets extension data for this object.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        #endregion


    }
}
