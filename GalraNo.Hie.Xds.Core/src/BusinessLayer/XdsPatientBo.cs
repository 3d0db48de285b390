using System;

namespace GalraNo.Hie.Xds.Core.BusinessLayer {
    /// <summary>
    /// Demographics about a patient per the XDS spec.
    /// </summary>
    public class XdsPatientBo {
        /// <summary>
        /// Parameterless constructor leaves every property at its default, with null strings and
        /// address and a BirthDate of DateTime.MinValue.
        /// </summary>
        public XdsPatientBo() { }

        /// <summary>
        /// Demographics about a patient per the XDS spec
        /// </summary>
        /// <param name="id">The patient ID.</param>
        public XdsPatientBo(string id, string firstName, string lastName, DateTime birthDate, string genderCode, AddressBo address) {
            // Values are stored as given with no validation, so null or empty names, codes and
            // address pass through unchanged.
            Id = id;
            FirstName = firstName;
            LastName = lastName;
            BirthDate = birthDate;
            GenderCode = genderCode;
            Address = address;
        }

        /// <summary>
        /// The patient ID.
        /// </summary>
        public string Id { get; set; }

        /// <summary>
        /// The patient's first name (given name).
        /// </summary>
        public string FirstName { get; set; }
        
        /// <summary>
        /// The patient's last name (family name).
        /// </summary>
        public string LastName { get; set; }
        
        /// <summary>
        /// The patient's birth date.
        /// </summary>
        public DateTime BirthDate { get; set; }
        
        /// <summary>
        /// The patient's gender.
        /// </summary>
        public string GenderCode { get; set; }
                
        /// <summary>
        /// The patient's address.
        /// </summary>
        public AddressBo Address { get; set; }
    }
}
