using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.DBResources
{
    /// <summary>
    /// A request to save one text resource for a business unit, with the kind of save given by
    /// SaveType.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class DBResourceSave : IExtensibleDataObject
    {
        #region Impelementation of IExtensibleDataObject

        /// <summary>
        /// Filled by the serializer with members this version does not know, so they are written
        /// back on a round trip.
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

        private Guid _resourceId;
        /// <summary>
        /// The business unit id is a string, while the resource id is a Guid.
        /// </summary>
        private string _businessUnitId;
        private string _resourceValue;
        /// <summary>
        /// The default value travels next to the override, so the receiver can tell the two apart.
        /// </summary>
        private string _defaultResourceValue;
        private string _comments;
        /// <summary>
        /// When SaveType is not sent, it falls back to the ResourceSave value zero.
        /// </summary>
        private ResourceSave _saveType;

        #endregion

        #region Properties

        /// <summary>
        /// This property gets or sets the ResourceId
        /// </summary>
        [DataMember]
        public Guid ResourceId
        {
            get { return this._resourceId; }
            set { this._resourceId = value; }
        }

        /// <summary>
        /// This property gets or sets the BusinessUnitId
        /// </summary>
        [DataMember]
        public string BusinessUnitId
        {
            get { return this._businessUnitId; }
            set { this._businessUnitId = value; }
        }

        /// <summary>
        /// This property gets or sets the ResourceValue
        /// </summary>
        [DataMember]
        public string ResourceValue
        {
            get { return this._resourceValue; }
            set { this._resourceValue = value; }
        }

        /// <summary>
        /// This property gets or sets the DefaultResourceValue
        /// </summary>
        [DataMember]
        public string DefaultResourceValue
        {
            get { return this._defaultResourceValue; }
            set { this._defaultResourceValue = value; }
        }

        /// <summary>
        /// This property gets or sets the Comments
        /// </summary>
        [DataMember]
        public string Comments
        {
            get { return this._comments; }
            set { this._comments = value; }
        }

        /// <summary>
        /// This property gets or sets the SaveType
        /// </summary>
        [DataMember]
        public ResourceSave SaveType
        {
            get { return this._saveType; }
            set { this._saveType = value; }
        }

        #endregion
    }
}
