/*
 * Carries one resource string as a key and value pair in a data contract; both are plain strings
 * with no checks, so either may be null or empty when sent.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.DBResources
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class DBResourceString : IExtensibleDataObject
    {
        #region Impelementation of IExtensibleDataObject

        /// <summary>
        /// Filled by DataContractSerializer with any XML elements this contract does not declare,
        /// and written back out on serialization; it is not itself a DataMember.
        /// </summary>
        private ExtensionDataObject _ExtensionData;

        /// <summary>
        /// Extension Data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return _ExtensionData; }
            set { _ExtensionData = value; }
        }

        #endregion

        #region Instance Fields

        private string _Key;
        private string _Value;

        #endregion

        #region Properties

        /// <summary>
        /// This property gets or sets the Key
        /// </summary>
        [DataMember]
        public string Key
        {
            get { return this._Key; }
            set { this._Key = value; }
        }

        /// <summary>
        /// This property gets or sets the Value
        /// </summary>
        [DataMember]
        public string Value
        {
            get { return this._Value; }
            set { this._Value = value; }
        }
        #endregion
    }
}
