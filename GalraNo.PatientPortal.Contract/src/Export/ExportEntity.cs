using System.Collections.Generic;

using System.Runtime.Serialization;


namespace GalraNo.PatientPortal.Contract.Export
{
    /// <summary>
    /// This describes an external web-service call. The call target is set by data, not code, so
    /// whoever fills these fields decides what gets invoked.
    /// </summary>
    [DataContract (Namespace = "http://www.galrano.com/PatientPortal")]
    public class ExportEntity : IExtensibleDataObject
    {

        #region Private members

        /// <summary>
        /// This is filled by DataContractSerializer on deserialize and written back on serialize.
        /// Clearing it drops members from newer contract versions.
        /// </summary>
        ExtensionDataObject _extensionData;  //Holds data outside the data contract

        #region Export Member Variables

        string _url;
        string _namespace;
        string _methodName;
        ExportParameter[] _parameters;

        #endregion

        #endregion

        /// <summary>
        /// Holds any extra data outside the contract
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }


        #region Export Public Properties

        /// <summary>
        /// URL of the Exrenal web serice
        /// </summary>
        [DataMember]
        public string Url
        {
            get { return _url; }
            set { _url = value; }
        }
        /// <summary>
        ///Name Space of the External Web Service
        /// </summary>
        [DataMember]
        public string Namespace
        {
            get { return _namespace; }
            set { _namespace = value; }
        }
        /// <summary>
        ///External Webservice Method Name
        /// </summary>
        [DataMember]
        public string MethodName
        {
            get { return _methodName; }
            set { _methodName = value; }
        }
        /// <summary>
        /// List of parameter names and values to be passed to a specific Exrenal Service
        /// </summary>
        [DataMember]
        public ExportParameter[] Parameters
        {
            get { return _parameters; }
            set { _parameters = value; }
        }

        #endregion

    }
}
