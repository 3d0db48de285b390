/*
 * Carries one grant record across the service boundary as a data contract: a grant id, the
 * securable it applies to with that securable's name, an integer access level, a deleted flag and
 * a grant action. Each field sits behind a plain property with no checks, so whatever is set is
 * what gets serialized. ExtensionData keeps XML elements this contract does not declare, so they
 * survive a read-then-write round trip.
 */
using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class Grant : IExtensibleDataObject
    {
        #region Impelementation of IExtensibleDataObject

        /// <summary>
        /// Not a DataMember itself; DataContractSerializer fills it through IExtensibleDataObject
        /// while reading and writes its contents back out.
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
        /// Only GrantId carries a Column attribute; the other five data members have none.
        /// </summary>
        private Guid _GrantId;
        private Guid _SecurableId;
        private string _SecurableName;
        private int _AccessLevel;
        /// <summary>
        /// Left unset, IsDeleted is false and Action takes the enum's zero value.
        /// </summary>
        private bool _IsDeleted;
        private GrantActionEnum _Action;

        #endregion

        #region Properties

        /// <summary>
        /// Granted Securables Id
        /// </summary>
        [DataMember]
        [Column("grant_id")]
        public Guid GrantId
        {
            get { return this._GrantId; }
            set { this._GrantId = value; }
        }

        /// <summary>
        /// SecurableId which relates to Securable Table
        /// </summary>
        [DataMember]
        public Guid SecurableId
        {
            get { return this._SecurableId; }
            set { this._SecurableId = value; }
        }

        /// <summary>
        /// Name of Securable
        /// </summary>
        [DataMember]
        public string SecurableName
        {
            get { return this._SecurableName; }
            set { this._SecurableName = value; }
        }

        /// <summary>
        /// Access Level
        /// </summary>
        [DataMember]
        public int AccessLevel
        {
            get { return this._AccessLevel; }
            set { this._AccessLevel = value; }
        }

        /// <summary>
        /// IsDeleted
        /// </summary>
        [DataMember]
        public bool IsDeleted
        {
            get { return this._IsDeleted; }
            set { this._IsDeleted = value; }
        }

        /// <summary>
        /// Action
        /// </summary>
        [DataMember]
        public GrantActionEnum Action
        {
            get { return this._Action; }
            set { this._Action = value; }
        }

        #endregion
    }
}
