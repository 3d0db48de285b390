/*
 * Holds one practice-level email template entry as a data contract, pairing a template type with
 * its value, description and subject line. Some of these properties are also tagged with column
 * names.
 */
#region Namespace

using System;
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.MasterData
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class PracticeEmailTemplate : IExtensibleDataObject
    {
        #region Implementation of IExtensibleDataObject

        private ExtensionDataObject extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return this.extensionDataObject;
            }

            set
            {
                this.extensionDataObject = value;
            }
        }
        #endregion

        /// <summary>
        /// The column names differ from the property names: item_id maps to Item and item_value
        /// maps to DefaultValue.
        /// </summary>
        [Column("item_id")]
        [DataMember]
        public TemplateType Item { get; set; }

        [Column("item_value")]
        [DataMember]
        public string DefaultValue { get; set; }

        /// <summary>
        /// Description and SubjectLine have no Column attribute, so this class ties them to no
        /// column.
        /// </summary>
        [DataMember]
        public string Description { get; set; }

        [DataMember]
        public string SubjectLine { get; set; }

        [DataMember]
        [Column("nx_practice_id")]
        public Guid PracticeId { get; set; }
    }
}
