/*
 * Maps one row of hie_consent_policy, a consent rule scoped by enterprise, practice and external
 * system, with its codes and flags kept as plain strings.
 */
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db.HieConsentRule
{
    [Table(Name = "hie_consent_policy")]
    public class HieConsentRule
    {
        /// <summary>
        /// IsDbGenerated means the database assigns the id on insert and LINQ to SQL copies it back
        /// after SubmitChanges, so leave it unset on new rules.
        /// </summary>
        [Column(Name = "rule_id", IsPrimaryKey = true, IsDbGenerated = true)]
        public int RuleId { get; set; }

        [Column(Name = "enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }

        [Column(Name = "description")]
        public string Description { get; set; }

        [Column(Name = "level_code")]
        public string LevelCode { get; set; }

        [Column(Name = "consent_type_code")]
        public string ConsentTypeCode { get; set; }

        [Column(Name = "default_effect_code")]
        public string DefaultEffectCode { get; set; }

        /// <summary>
        /// Indicator columns here are strings; this class does no parsing to bool.
        /// </summary>
        [Column(Name = "enforce_locally_ind")]
        public string EnforceLocalIndicator { get; set; }

        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }

        [Column(Name = "external_system_id")]
        public int ExternalSystemId { get; set; }

        [Column(Name = "consent_model_type")]
        public string ConsentModel { get; set; }

        [Column(Name = "data_shared_flag")]
        public string DataSharedIndicator { get; set; }
    }
}
