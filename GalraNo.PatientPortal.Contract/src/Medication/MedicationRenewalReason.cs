using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Medication
{
    /// <summary>
    /// This is data entity for MedicationRenewalReason
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class MedicationRenewalReason
    {
        #region Extension Data

        /// <summary>
        /// This type does not declare IExtensibleDataObject, so the serializer never fills or uses
        /// this property, and unknown members are dropped.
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

        /// <summary>
        /// None of these fields has a Column attribute, so they are filled only through the data
        /// contract.
        /// </summary>
        private Guid _ID;
        private Guid _PracticeId;
        private string _RequestReason;

        #endregion

        #region Properties

        /// <summary>
        /// This property gets or sets the Id
        /// </summary>
        [DataMember]
        public Guid Id
        {
            get { return this._ID; }
            set { this._ID = value; }
        }

        /// <summary>
        /// This property gets or sets the PracticeId
        /// </summary>
        [DataMember]
        public Guid PracticeId
        {
            get { return this._PracticeId; }
            set { this._PracticeId = value; }
        }

        /// <summary>
        /// This property gets or sets the RequestReason
        /// </summary>
        [DataMember]
        public string RequestReason
        {
            get { return this._RequestReason; }
            set { this._RequestReason = value; }
        }

        #endregion
    }
}
