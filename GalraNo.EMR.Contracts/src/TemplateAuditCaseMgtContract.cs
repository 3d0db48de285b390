/*
 * Holds one template audit row keyed by case rather than encounter.
 * DataObjectReflectionHelper.LoadObjects fills it from each Column attribute.
 */
using GalraNo.Data;
using System;

namespace GalraNo.EMR.Contracts
{
    public class TemplateAuditCaseMgtContract
    {
        public TemplateAuditCaseMgtContract()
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

        [Column("casemgt_case_id")]
        public Guid CaseManagementCaseId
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
        
        /// <summary>
        /// Declared DateTime? rather than ServerDateTime, so LoadObjects skips GetServerDateTime.
        /// It unwraps the type to DateTime and converts the raw value with Convert.ChangeType.
        /// </summary>
        [Column("enc_timestamp")]
        public DateTime? EncounterTimestamp
        {
            get;
            set;
        }

        [Column("enc_timestamp_tz")]
        public int? EncounterTimestampTimeZone
        {
            get;
            set;
        }
    }
}
