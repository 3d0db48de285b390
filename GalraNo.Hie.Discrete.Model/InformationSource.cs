using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Discrete.Model
{
    /// <summary>
    /// Who an item came from: a person, an organization or a sending system.
    /// </summary>
    public class InformationSource
    {
        public string Id { get; set; }

        public string IdQualifier { get; set; }

        public PersonName Name { get; set; }

        public Organization Organization { get; set; }

        public List<Phone> Phones { get; set; }

        /// <summary>
        /// Further ids by kind, such as "NPI" or "NCPDPID".
        /// </summary>
        public Dictionary<string, string> OtherIds { get; set; }

        /// <summary>
        /// The person's name, then the organization's name, then the id; empty when none is known,
        /// which the parsers take as "no source".
        /// </summary>
        public override string ToString()
        {
            string name = Name == null ? "" : Name.ToString();
            if (name.Length > 0) return name;
            if (Organization != null && !string.IsNullOrEmpty(Organization.Name)) return Organization.Name;
            return Id ?? "";
        }
    }

    public class PersonName
    {
        public string Prefix { get; set; }

        public string First { get; set; }

        public string Middle { get; set; }

        public string Last { get; set; }

        public string Suffix { get; set; }

        /// <summary>
        /// The parts that are set, in reading order, separated by spaces.
        /// </summary>
        public override string ToString()
        {
            return string.Join(" ", new[] { Prefix, First, Middle, Last, Suffix }.Where(p => !string.IsNullOrEmpty(p)));
        }
    }

    public class Organization
    {
        public string Id { get; set; }

        public string Name { get; set; }

        public Address Address { get; set; }
    }

    public class Address
    {
        public string Use { get; set; }

        public string StreetAddress1 { get; set; }

        public string StreetAddress2 { get; set; }

        public string City { get; set; }

        public string County { get; set; }

        public string StateOrProvince { get; set; }

        public string PostalCode { get; set; }

        public string Country { get; set; }
    }

    public class Phone
    {
        public string Number { get; set; }

        public string Use { get; set; }
    }
}
