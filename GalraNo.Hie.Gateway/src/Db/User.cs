/*
 * Maps a row of user_mstr: a user with an integer id, name parts and an optional provider Guid.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "user_mstr")]
    public class User
    {
        [Column(Name = "user_id", IsPrimaryKey = true)]
        public int UserId { get; set; }
        [Column(Name = "first_name")]
        public string FirstName { get; set; }
        [Column(Name = "last_name")]
        public string LastName { get; set; }
        [Column(Name = "mi")]
        public string MiddleInitial { get; set; }
        /// <summary>
        /// This is nullable, so a user row may carry no provider id.
        /// </summary>
        [Column(Name = "provider_id")]
        public Guid? ProviderId { get; set; }
    }
}
