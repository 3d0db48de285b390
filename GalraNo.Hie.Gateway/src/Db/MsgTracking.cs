/*
 * Maps a row of intrf_msg_tracking, recording a message's status, status comments and package id
 * with audit users and timestamps.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{

    [Table(Name = "intrf_msg_tracking")]
    public class MsgTracking
    {
        [Column(Name = "tracking_id", IsPrimaryKey = true)]
        public Guid MsgTrackingId { get; set; }
        [Column(Name = "status")]
        public string Status { get; set; }
        [Column(Name = "status_comments")]
        public string StatusComments { get; set; }
        [Column(Name = "package_id")]
        public Guid PackageId { get; set; }
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }
        [Column(Name = "modified_by")]
        public int ModifiedBy { get; set; }
        /// <summary>
        /// Both timestamps are plain non-nullable DateTime properties, with no setter adjustment
        /// like the one in HieDocumentEntity.CreationTime.
        /// </summary>
        [Column(Name = "create_timestamp")]
        public DateTime CreationTime { get; set; }
        [Column(Name = "modify_timestamp")]
        public DateTime ModifyTime { get; set; }

    }

}
