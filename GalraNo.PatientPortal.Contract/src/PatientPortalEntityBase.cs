using System;
using System.Runtime.Serialization;
using System.Diagnostics.CodeAnalysis;
using GalraNo.iFX.Data.Entity;
using GalraNo.Core;
namespace GalraNo.PatientPortal.Contract
{
    /// <summary>
    /// Base class for PatientPortal entities carrying delete flag and audit columns.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    [SuppressMessage("Microsoft.Design", "CA1063", Justification = "Reviewed. Suppression is OK here.")]
    public abstract class PatientPortalEntityBase
    {
        /// <summary>
        /// Audit and delete columns shared by derived entities. This base does not implement
        /// IExtensibleDataObject, so any extension data is up to the derived type.
        /// </summary>
        private NGValue _deleted;
        private string _nxCreatedBy;
        /// <summary>
        /// The timestamps are nullable, so a record that has not been saved can carry no value
        /// instead of DateTime.MinValue.
        /// </summary>
        private DateTime? _createTimestamp;
        private string _nxModifiedBy;
        private DateTime? _modifyTimestamp;

        /// <summary>
        /// Deleted flag.
        /// </summary>
        [DataMember]
        [Column("delete_ind")]
        public NGValue Deleted
        {
            // The deleted flag is an NGValue mapped to delete_ind, not a bool; this type does not
            // show how it converts.
            get { return _deleted; }
            set { _deleted = value; }
        }

        /// <summary>
        /// User name that created this record.
        /// </summary>
        [DataMember]
        [Column("nx_created_by")]
        public string NxCreatedBy
        {
            get { return _nxCreatedBy; }
            set { _nxCreatedBy = value; }
        }

        /// <summary>
        /// Timestamp of time of record creation.
        /// </summary>
        [DataMember]
        [Column("create_timestamp")]
        public DateTime? CreateTimestamp
        {
            get { return _createTimestamp; }
            set { _createTimestamp = value; }
        }

        /// <summary>
        /// User name that last modified this record.
        /// </summary>
        [DataMember]
        [Column("nx_modified_by")]
        public string NxModifiedBy
        {
            get { return _nxModifiedBy; }
            set { _nxModifiedBy = value; }
        }

        /// <summary>
        /// Timestamp of last time this record was modified.
        /// </summary>
        [DataMember]
        [Column("modify_timestamp")]
        public DateTime? ModifyTimestamp
        {
            get { return _modifyTimestamp; }
            set { _modifyTimestamp = value; }
        }
    }
}
