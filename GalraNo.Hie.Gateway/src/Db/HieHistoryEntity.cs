/*
 * Maps a row of hie_history: a status entry for a person, tied to a queue id, with a type,
 * comments and a count.
 */
using System;
using System.Data.Linq.Mapping;


namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "hie_history")]
    public class HieHistoryEntity
    {
        /// <summary>
        /// The key is not database generated, so the caller must supply a new Guid for each row
        /// before inserting.
        /// </summary>
        [Column(Name = "seq_no", IsPrimaryKey = true)]
        public Guid SeqNo { get; set; }
        [Column(Name = "person_id")]
        public Guid PersonId { get; set; }
        [Column(Name = "status")]
        public string Status { get; set; }
        [Column(Name = "comments")]
        public string Comments { get; set; }
        [Column(Name = "type")]
        public string Type { get; set; }
        [Column(Name = "count")]
        public int Count { get; set; }
        [Column(Name = "queue_id")]
        public Guid QueueId { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
    }
}
