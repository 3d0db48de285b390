/*
 * Maps a row of the practice table: a practice keyed by a string id, with its enterprise, name,
 * address, phone and audit users.
 */
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "practice")]
    public class Practice
    {
        [Column(Name = "practice_id", IsPrimaryKey = true)]
        public string PracticeId { get; set; }
        [Column(Name = "enterprise_id")]
        public string EnterpriseId { get; set; }
        [Column(Name = "practice_name")]
        public string PracticeName { get; set; }
        [Column(Name = "address_line_1")]
        public string Address1 { get; set; }
        [Column(Name = "address_line_2")]
        public string Address2 { get; set; }
        [Column(Name = "phone")]
        public string Phone { get; set; }
        [Column(Name = "city")]
        public string City { get; set; }
        [Column(Name = "zip")]
        public string Zip { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
        /// <summary>
        /// This is a string column, and this class applies no filtering on it, so queries that need
        /// to exclude deleted practices must check it themselves.
        /// </summary>
        [Column(Name = "delete_ind")]
        public string DeleteIndicator { get; set; }
    }
}
