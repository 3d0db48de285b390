/*
 * Carries a person's id and display name across the service boundary as a data contract, with an
 * ExtensionData slot that keeps undeclared XML elements so a read-then-write round trip need not
 * drop them.
 */
using System;
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract (Namespace = "http://www.galrano.example/PatientPortal")]
    public class Person : IExtensibleDataObject
    {
        #region Impelementation of IExtensibleDataObject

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

        /// <summary>
        /// An unset id stays Guid.Empty and an unset name stays null; neither property checks its
        /// value.
        /// </summary>
        private Guid _personId;
        private string _personName;
        /// <summary>
        /// Person Id
        /// </summary>
        [DataMember]
        public Guid PersonId
        {
            get { return this._personId; }
            set { this._personId = value; }
        }
        
        /// <summary>
        /// Person Name
        /// </summary>
        [DataMember]
        public string PersonName
        {
            get { return this._personName; }
            set { this._personName = value; }
        }
    }
}
