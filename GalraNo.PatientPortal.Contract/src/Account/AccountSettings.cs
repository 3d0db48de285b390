using System;

using GalraNo.iFX.Data;
using GalraNo.iFX.Data.Entity;
using System.Runtime.Serialization;
using GalraNo.PatientPortal.Contract.Account;

namespace GalraNo.PatientPortal.Contract.Account
{
    /// <summary>
    /// Each instance is one name/value row; the value is stored as a string, so callers convert it
    /// themselves.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class AccountSettings : IExtensibleDataObject
    {
        /// <summary>
        /// Extension data
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get;
            set;
        }
        /// <summary>
        /// Gets or sets account setting id
        /// </summary>
        [DataMember]
        [Column("account_setting_id")]
        public Guid AccountSettingId
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets entity id
        /// </summary>
        [Column("entity_id")]
        [DataMember]
        public Guid EntityId
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets setting name
        /// </summary>
        [Column("setting_name")]
        [DataMember]
        public string SettingName
        {
            get;
            set; 
        }

        /// <summary>
        /// Gets or sets setting value
        /// </summary>
        [Column("setting_value")]
        [DataMember]
        public string Settingvalue 
        {
            get;
            set;
        }
        
        /// <summary>
        /// Gets or sets practice id
        /// </summary>
        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId 
        { 
            get;
            set;
        }

        /// <summary>
        /// Gets or sets modified by
        /// </summary>
        [Column("nx_modified_by")]
        [DataMember]
        public Guid ModifiedBy
        {
            get;
            set;
        }
    }
}
