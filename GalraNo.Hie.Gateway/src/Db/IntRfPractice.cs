/*
 * Maps a row of intrf_practice, linking an external practice and enterprise under one external
 * system to an internal practice id.
 */
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "intrf_practice")]
    public class IntRfPractice
    {
        /// <summary>
        /// All four columns together form the key, so there is one row per distinct combination.
        /// </summary>
        [Column(Name = "external_practice_id", IsPrimaryKey = true)]
        public string ExternalPracticeId { get; set; }
        [Column(Name = "external_enterprise_id", IsPrimaryKey = true)]
        public string ExternalEnterpriseId { get; set; }
        [Column(Name = "external_system_id", IsPrimaryKey = true)]
        public int ExternalSystemId { get; set; }
        [Column(Name = "practice_id", IsPrimaryKey = true)]
        public string PracticeId { get; set; }
    }
}
