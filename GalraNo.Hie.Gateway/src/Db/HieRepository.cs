/*
 * Maps a row of hie_repository: a repository's id, URL, OID and a one-character secure indicator.
 */
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "hie_repository")]
    public class HieRepository
    {
        [Column(Name = "repository_id", IsPrimaryKey = true)]
        public int Id { get; set; }

        [Column(Name = "repository_url")]
        public string Url { get; set; }

        [Column(Name = "repository_oid")]
        public string Oid { get; set; }

        /// <summary>
        /// This is mapped as a single char column, not as a bool.
        /// </summary>
        [Column(Name = "secure_ind", DbType = "char")]
        public char IsSecure { get; set; }
    }
}
