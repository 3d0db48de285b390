/*
 * Maps a row of external_practice: a practice outside the local system, with its name, address,
 * phone, state, delete indicator and audit users.
 */
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db.ReferralRecipient
{
    [Table(Name = "external_practice")]
    public class ExternalPractice
    {
        /// <summary>
        /// The property name differs from its column, practice_id, which is this table's key; a
        /// string value must be supplied on insert because nothing generates it.
        /// </summary>
        [Column(Name = "practice_id", IsPrimaryKey = true)]
        public string ExternalPracticeId { get; set; }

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

        [Column(Name="state")]
        public string State { get; set; }

        /// <summary>
        /// This is a string flag column, and this class does not filter on it.
        /// </summary>
        [Column(Name = "delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column(Name="created_by")]
        public int CreatedBy { get; set; }

        [Column(Name="modified_by")]
        public int ModifiedBy { get; set; }
    }

}
