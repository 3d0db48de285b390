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

        /// <summary>The address on two lines: street (and second line), then "City, State Zip".</summary>
        public string BuildAddressString()
        {
            string street = string.IsNullOrEmpty(AddressLine2) ? AddressLine1 : AddressLine1 + ", " + AddressLine2;
            return street + Environment.NewLine + City + ", " + State + " " + Zip;
        }
    }
}
