/*
 * Holds one postal address that many patients can share, with a coded address type, country and
 * state. IsEmpty and IsValid test which parts are filled in. ToString joins the filled parts into
 * one line and prints the state and country codes, not their names. An address can be neither
 * empty nor valid, for example when only the city is set.
 */
using System.Collections.Generic;
using System.Text;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Model.PatientServices.Interfaces;

namespace GalraNo.Hie.Model.PatientServices
{
    public class Address : IAuditable
    {
        public Address()
        {
            // Both are created here, so a new address never starts with a null Patients set or a
            // null audit block.
            Patients = new HashSet<Patient>();
            AuditFields = new PatientServicesAudit();
        }

        public string StreetAddress1 { get; set; }

        public string StreetAddress2 { get; set; }

        public string City { get; set; }

        public string PostalCode { get; set; }

        public string County { get; set; }

        public int Id { get; set; }

        public PatientServicesAudit AuditFields { get; set; }

        public virtual ICollection<Patient> Patients { get; set; }

        public virtual AddressType AddressType { get; set; }

        public virtual Country Country { get; set; }

        public virtual StateOrProvince StateOrProvince { get; set; }

        /// <summary>
        /// Checks to see if the address is (almost) completely null
        /// </summary>
        public bool IsEmpty
        {
            get
            {
                // A country or state counts as empty when it is missing or its CodeName is empty.
                // AddressType is not checked, so an address that holds only a type is still empty.
                return StreetAddress1.IsNullOrEmpty() &&
                    StreetAddress2.IsNullOrEmpty() &&
                    City.IsNullOrEmpty() &&
                    (Country == null || Country.IsEmpty) &&
                    County.IsNullOrEmpty() &&
                    PostalCode.IsNullOrEmpty() &&
                    (StateOrProvince == null || StateOrProvince.IsEmpty);
            }
        }

        public bool IsValid
        {
            get
            {
                // Only the first street line, the city and the postal code are required; the
                // second street line, county, state and country may all be blank.
                return !PostalCode.IsNullOrEmpty() &&
                       !StreetAddress1.IsNullOrEmpty() &&
                       !City.IsNullOrEmpty();
            }
        }

        /// <summary>
        /// Format the address to be displayed.
        /// The address type is not displayed.
        /// </summary>
        public override string ToString()
        {
            // The early return keeps an all-blank address from producing a string of separators.
            if (IsEmpty)
                return string.Empty;

            var builder = new StringBuilder();

            if (!string.IsNullOrEmpty(StreetAddress1))
                builder.AppendFormat("{0} ", StreetAddress1);

            if (!string.IsNullOrEmpty(StreetAddress2))
                builder.AppendFormat("{0} ", StreetAddress2);

            if (!string.IsNullOrEmpty(City))
                builder.AppendFormat("{0} ", City);

            // Only the state code is printed, so a state with a name but no code adds nothing.
            // County is never printed.
            if (StateOrProvince != null
                && StateOrProvince.CodeName != null
                && !string.IsNullOrEmpty(StateOrProvince.CodeName.Code))
                builder.AppendFormat("{0} ", StateOrProvince.CodeName.Code);

            if (!string.IsNullOrEmpty(PostalCode))
                builder.AppendFormat("{0} ", PostalCode);

            if (Country != null && Country.CodeName != null && !string.IsNullOrEmpty(Country.CodeName.Code))
                builder.AppendFormat("{0} ", Country.CodeName.Code);

            // Each part was added with a trailing space, and Trim removes the last one. The single
            // Replace pass turns each pair of spaces into one. For example, parts "A", "B" and "C"
            // give "A B C".
            return builder.ToString().Replace("  ", " ").Trim();
        }
    }
}
