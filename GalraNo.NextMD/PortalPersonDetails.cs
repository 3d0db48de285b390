using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Guardian
{
    /// <summary>A postal address of a portal person.</summary>
    [Serializable]
    public partial class NGWebPersonAddress : NGWebObject
    {
        /// <summary>What the address is for.</summary>
        public enum AddressType
        {
            Unknown,
            Home,
            Billing,
            Work,
            USAddress,
            Other
        }

        public NGWebPersonAddress(System.Data.IDataReader reader)
            : base(reader)
        { }

        public NGWebPersonAddress()
        {
            PersonId = AddressLine1 = AddressLine2 = AddressLine3 = City = State = ZipCode = Country = string.Empty;
        }

        public NGWebPersonAddress(NGWebPerson person, AddressType type, string addressLine1, string addressLine2, string addressLine3,
            string city, string state, string zipCode, string country)
            : this()
        {
            PersonId = person == null ? string.Empty : person.Id;
            Type = type;
            AddressLine1 = addressLine1;
            AddressLine2 = addressLine2;
            AddressLine3 = addressLine3;
            City = city;
            State = state;
            ZipCode = zipCode;
            Country = country;
        }

        public string PersonId { get; set; }

        public AddressType Type { get; set; }

        public string AddressLine1 { get; set; }

        public string AddressLine2 { get; set; }

        public string AddressLine3 { get; set; }

        public string City { get; set; }

        public string State { get; set; }

        public string ZipCode { get; set; }

        public string Country { get; set; }
    }

    [Serializable]
    public class NGWebPersonAddressCollection : NGWebArrayList<NGWebPersonAddress>
    {
        public NGWebPersonAddressCollection()
        { }

        /// <summary>The addresses of a person (table nx_person_address).</summary>
        public NGWebPersonAddressCollection(ClientDatabaseConnection cdb, NGWebPerson person)
            : base(cdb, "SELECT * FROM nx_person_address WHERE person_id = @person_id AND delete_ind = 'N'", new SmartParam("@person_id", person.Id))
        { }
    }

    /// <summary>A phone number of a portal person (table nx_phone_number).</summary>
    [Serializable]
    public class NGWebPhoneNumber : NGWebObject
    {
        /// <summary>What the number is for.</summary>
        public enum PhoneType
        {
            Unknown,
            Home,
            Work,
            Mobile,
            Fax,
            // No kind given (the template samples); no source gives its value: only uniqueness matters.
            None
        }

        public NGWebPhoneNumber()
        {
            PersonId = Number = Extension = Description = string.Empty;
        }

        public NGWebPhoneNumber(NGWebPerson person, string number, string extension, PhoneType type, string description)
            : this()
        {
            PersonId = person == null ? string.Empty : person.Id;
            Number = number;
            Extension = extension;
            Type = type;
            Description = description;
        }

        public string PersonId { get; set; }

        public string Number { get; set; }

        public string Extension { get; set; }

        public PhoneType Type { get; set; }

        public string Description { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_phone_number WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_phone_number (row_id, person_id, phone_number, extension, phone_type, description, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @person_id, @phone_number, @extension, @phone_type, @description, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_phone_number SET person_id = @person_id, phone_number = @phone_number, extension = @extension, phone_type = @phone_type, " +
                "description = @description, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@phone_number", Number ?? string.Empty));
            parms.Add(new SmartParam("@extension", Extension ?? string.Empty));
            parms.Add(new SmartParam("@phone_type", (int)Type));
            parms.Add(new SmartParam("@description", Description ?? string.Empty));
            return parms.ToArray();
        }
    }

    [Serializable]
    public class NGWebPhoneNumberCollection : NGWebArrayList<NGWebPhoneNumber>
    {
    }
}
