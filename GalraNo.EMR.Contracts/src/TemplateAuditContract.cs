/*
 * Holds one template audit row for a person's encounter, filled by
 * DataObjectReflectionHelper.LoadObjects from each Column attribute. Template IDs and user IDs are
 * plain ints, and only the group encounter ID is nullable.
 */
using GalraNo.Data;
using System;

namespace GalraNo.EMR.Contracts
{
    public class TemplateAuditContract
    {
        public TemplateAuditContract()
        {
        }

        [Column("enterprise_id")]
        public string EnterpriseId
        {
            get;
            set;
        }

        [Column("practice_id")]
        public string PracticeId
        {
            get;
            set;
        }

        [Column("person_id")]
        public Guid PersonId
        {
            get;
            set;
        }

        [Column("enc_id")]
        public Guid EncounterId
        {
            get;
            set;
        }

        [Column("template_type")]
        public string TemplateType
        {
            get;
            set;
        }

        [Column("template_id")]
        public int TemplateId
        {
            get;
            set;
        }

        [Column("parent_template_id")]
        public int ParentTemplateId
        {
            get;
            set;
        }

        /// <summary>
        /// A ServerDateTime filled through GetServerDateTime, whereas TemplateAuditCaseMgtContract
        /// maps the same column as DateTime?.
        /// </summary>
        [Column("enc_timestamp")]
        public ServerDateTime EncounterTimestamp
        {
            get;
            set;
        }

        [Column("enc_timestamp_tz")]
        public int EncounterTimestampTimeZone
        {
            get;
            set;
        }

        /// <summary>
        /// CreatedBy and ModifiedBy are non-nullable ints converted with Convert.ChangeType.
        /// </summary>
        [Column("created_by")]
        public int CreatedBy
        {
            get;
            set;
        }

        [Column("modified_by")]
        public int ModifiedBy
        {
            get;
            set;
        }

        /// <summary>
        /// Nullable, so an empty group_enc_id column leaves it null.
        /// </summary>
        [Column("group_enc_id")]
        public Guid? GroupEncounterId
        {
            get;
            set;
        }
    }
}
