using System;
using GalraNo.GaldaRel.Guardian;
using GalraNo.NextMD.Data;

namespace GalraNo.NextMD.Practice
{
    // What the screens read of a portal patient besides (they name it NextMDPatient and GaldaRelPatient):
    // address, phones, sign-in, and the name and address as text.
    public partial class NextMDPatient
    {
        public string MiddleName { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        public string HomePhone { get; set; }
        public string WorkPhone { get; set; }
        public string SecurityQuestionText { get; set; }
        public string SecurityQuestionAnswer { get; set; }

        /// <summary>
        /// The birth date as a date, where the screens show it: DateOfBirth holds it as the person table does
        /// (text, yyyyMMdd); null where that is empty or no date.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public DateTime? BirthDate
        {
            get
            {
                DateTime date;
                return DateTime.TryParseExact(DateOfBirth ?? string.Empty, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture,
                    System.Globalization.DateTimeStyles.None, out date) ? date : (DateTime?)null;
            }
        }

        /// <summary>The address on two lines: street (and second line), then "City, State Zip".</summary>
        public string BuildAddressString()
        {
            string street = string.IsNullOrEmpty(AddressLine2) ? AddressLine1 : AddressLine1 + ", " + AddressLine2;
            return street + Environment.NewLine + City + ", " + State + " " + Zip;
        }
    }
}
