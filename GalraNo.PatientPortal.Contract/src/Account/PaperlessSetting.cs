using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Account
{
    /// <summary>
    /// This is contract class for paperless model.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")] 
    public class PaperlessSetting : IExtensibleDataObject
    {
        #region Property

        /// <summary>
        /// ExtensionDataObject is used to store round tripable XML.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Get or set account setting id.
        /// </summary>
        [Column("account_setting_id")]
        [DataMember]
		public Guid AccountSettingId { get; set; }

        /// <summary>
        /// Get or set person id.
        /// </summary>
        [DataMember]
        [Column("person_id")]
        public Guid PersonId { get; set; }

        /// <summary>
        /// Get or set person name.
        /// </summary>
        [DataMember]
        [Column("person_name")]
        public string PersonName { get; set; }

        /// <summary>
        /// Get or set practice id.
        /// </summary>
        [Column("practice_id")]
        [DataMember]
        public Guid PracticeId { get; set; }

        /// <summary>
        /// Get or set practice name.
        /// </summary>
        [Column("practice_name")]
        [DataMember]
        public string PracticeName { get; set; }

        /// <summary>
        /// Get or set documnet option. 
        /// </summary>
        [DataMember]
        [Column("statement_option")]
        public Char StatementOption { get; set; }

        /// <summary>
        /// Get or set documnet is availabe.
        /// </summary>
        [Column("statement_available")]
        [DataMember]
        public bool IsAvailable { get; set; }

        /// <summary>
        /// Get or set setting type .
        /// </summary>
        [Column("setting_type")]
        [DataMember]
        public bool SettingType { get; set; }

        #endregion Property
    }
}
