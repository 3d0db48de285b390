/*
 * Maps a row of the person table: a patient's id, number, enterprise and practice, name, address,
 * home phone, birth date, sex and SSN. Every field except the Guid key is a string.
 */
using System;
using System.Data.Linq.Mapping;

namespace GalraNo.Hie.Gateway.Db
{
    [Table(Name = "person")]
    public class Person
    {
        /// <summary>
        /// The key is not database generated, so a caller inserting a person supplies the Guid.
        /// </summary>
        [Column(Name = "person_id", IsPrimaryKey = true)]
        public Guid PersonId { get; set; }
        [Column(Name = "person_nbr")]
        public string PersonNbr { get; set; }
        [Column(Name = "enterprise_id")]
        public string EnterpriseId { get; set; }
        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }
        [Column(Name = "last_name")]
        public string LastName { get; set; }
        [Column(Name = "first_name")]
        public string FirstName { get; set; }
        [Column(Name = "middle_name")]
        public string MiddleName { get; set; }
        [Column(Name = "address_line_1")]
        public string AddressLine1 { get; set; }
        [Column(Name = "address_line_2")]
        public string AddressLine2 { get; set; }
        [Column(Name = "city")]
        public string City { get; set; }
        [Column(Name = "state")]
        public string State { get; set; }
        [Column(Name = "zip")]
        public string Zip { get; set; }
        [Column(Name = "home_phone")]
        public string HomePhone { get; set; }
        /// <summary>
        /// Birth date is stored as a string, so no date parsing or format check happens at this
        /// layer.
        /// </summary>
        [Column(Name = "date_of_birth")]
        public string DateOfBirth { get; set; }
        [Column(Name = "sex")]
        public string Sex { get; set; }
        /// <summary>
        /// This is also a plain string, with no formatting applied here.
        /// </summary>
        [Column(Name = "ssn")]
        public string Ssn { get; set; }
    }

}
