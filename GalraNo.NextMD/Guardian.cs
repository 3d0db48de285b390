using System;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Guardian
{
    /// <summary>The formats a portal e-mail goes out in; the value also steps the template id by 100.</summary>
    public enum NGWebEmailFormat
    {
        PlainText = 0,
        Html = 1,
        // The formats the message handlers (138) name: no source gives their numbers, only uniqueness
        // matters, so they take the next ones.
        Text = 2,
        Unspecified = 3
    }

    /// <summary>A person known to the portal (table nx_person): a patient, guardian or user.</summary>
    [Serializable]
    public partial class NGWebPerson : NGWebObject
    {
        public NGWebPerson()
        {
            FirstName = LastName = MiddleInitial = Salutation = Phone = string.Empty;
        }

        public NGWebPerson(IDataReader reader)
            : base(reader)
        { }

        public string FirstName { get; set; }

        public string LastName { get; set; }

        public string MiddleInitial { get; set; }

        public string Salutation { get; set; }

        public string Phone { get; set; }

        /// <summary>The person's postal addresses, where the caller filled them.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public NGWebPersonAddressCollection Addresses { get; set; }

        /// <summary>The person's phone numbers, where the caller filled them.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public NGWebPhoneNumberCollection PhoneNumbers { get; set; }

        /// <summary>The person's e-mail addresses, where the caller filled them.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public NGWebEmailAddressCollection EmailAddresses { get; set; }

        /// <summary>The person's date of birth, where known.</summary>
        public DateTime? DateOfBirth { get; set; }

        /// <summary>"Last, First M".</summary>
        public string FullNameLastNameFirst
        {
            get { return (LastName + ", " + FirstName + (string.IsNullOrEmpty(MiddleInitial) ? "" : " " + MiddleInitial)).Trim(); }
        }

        public string FullName
        {
            get { return (FirstName + " " + (string.IsNullOrEmpty(MiddleInitial) ? "" : MiddleInitial + " ") + LastName).Trim(); }
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "FIRST_NAME": FirstName = val; return true;
                case "LAST_NAME": LastName = val; return true;
                case "MIDDLE_INITIAL": MiddleInitial = val; return true;
                case "SALUTATION": Salutation = val; return true;
                case "PHONE": Phone = val; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_person WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_person (row_id, first_name, last_name, middle_initial, salutation, phone, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @first_name, @last_name, @middle_initial, @salutation, @phone, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_person SET first_name = @first_name, last_name = @last_name, middle_initial = @middle_initial, salutation = @salutation, " +
                "phone = @phone, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<SmartParam> parms = new System.Collections.Generic.List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@first_name", FirstName));
            parms.Add(new SmartParam("@last_name", LastName));
            parms.Add(new SmartParam("@middle_initial", MiddleInitial));
            parms.Add(new SmartParam("@salutation", Salutation));
            parms.Add(new SmartParam("@phone", Phone));
            return parms.ToArray();
        }
    }

    /// <summary>The person of an id, or of an account. The person's row is read either way; loadChildren is
    /// accepted for the callers that go on to read its addresses (NGWebEmailAddressCollection).</summary>
    [Serializable]
    public partial class NGWebPersonCollection : NGWebArrayList<NGWebPerson>
    {
        private const string SQL_SELECT = "SELECT * FROM nx_person WHERE row_id = @row_id AND (delete_ind = 'N' OR delete_ind IS NULL)";

        public NGWebPersonCollection()
        { }

        public NGWebPersonCollection(ClientDatabaseConnection cdb, string personId, bool loadChildren)
            : base(cdb, SQL_SELECT, new SmartParam("@row_id", personId))
        { }

        public NGWebPersonCollection(ClientDatabaseConnection cdb, NGWebAccount account, bool loadChildren)
            : this(cdb, account.PersonID, loadChildren)
        { }

        /// <summary>The persons a mail's account recipients are.</summary>
        public NGWebPersonCollection(ClientDatabaseConnection cdb, GalraNo.GaldaRel.Communications.DeliveryList recipients, bool loadChildren)
        {
            foreach (GalraNo.GaldaRel.Communications.DeliveryAddress a in recipients)
                if (a.AddressType == GalraNo.GaldaRel.Communications.DeliveryAddressType.Account)
                    AddRange(new NGWebPersonCollection(cdb, a.AddressId, loadChildren));
        }
    }

    /// <summary>An e-mail address of a person (table nx_email_address), in the format the person reads.</summary>
    [Serializable]
    public class NGWebEmailAddress : NGWebObject
    {
        public NGWebEmailAddress()
        {
            EmailAddress = PersonId = string.Empty;
            UseWhenContacting = true;
        }

        public NGWebEmailAddress(IDataReader reader)
            : base(reader)
        { }

        /// <summary>An address of a person, in plain text, used for contacting where asked.</summary>
        public NGWebEmailAddress(NGWebPerson person, string emailAddress, string name, bool useWhenContacting)
            : this(person, emailAddress, name, useWhenContacting, NGWebEmailFormat.PlainText, string.Empty)
        { }

        /// <summary>An address of a person in a format; description is kept as its name.</summary>
        public NGWebEmailAddress(NGWebPerson person, string emailAddress, string name, bool useWhenContacting, NGWebEmailFormat format, string description)
            : this()
        {
            PersonId = person == null ? string.Empty : person.Id;
            EmailAddress = emailAddress ?? string.Empty;
            Name = string.IsNullOrEmpty(name) ? description : name;
            UseWhenContacting = useWhenContacting;
            EmailFormat = format;
        }

        public string PersonId { get; set; }

        /// <summary>The person (PersonId) under its other name.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string PersonID
        {
            get { return PersonId; }
            set { PersonId = value; }
        }

        public string EmailAddress { get; set; }

        public NGWebEmailFormat EmailFormat { get; set; }

        public bool UseWhenContacting { get; set; }

        /// <summary>The address the person's portal account was opened with.</summary>
        public bool IsAccountEmail { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "PERSON_ID": PersonId = Convert.ToString(val); return true;
                case "EMAIL_ADDRESS": EmailAddress = Convert.ToString(val); return true;
                case "EMAIL_FORMAT": EmailFormat = (NGWebEmailFormat)Convert.ToInt32(val ?? 0); return true;
                case "USE_WHEN_CONTACTING": UseWhenContacting = Convert.ToString(val) == "Y"; return true;
                case "ACCOUNT_EMAIL_IND": IsAccountEmail = Convert.ToString(val) == "Y"; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_email_address WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_email_address (row_id, person_id, email_address, email_format, use_when_contacting, account_email_ind, delete_ind) " +
                "VALUES (@Id, @person_id, @email_address, @email_format, @use_when_contacting, @account_email_ind, @delete_ind)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_email_address SET person_id = @person_id, email_address = @email_address, email_format = @email_format, " +
                "use_when_contacting = @use_when_contacting, account_email_ind = @account_email_ind, delete_ind = @delete_ind WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<SmartParam> parms = new System.Collections.Generic.List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@person_id", PersonId ?? string.Empty));
            parms.Add(new SmartParam("@email_address", EmailAddress ?? string.Empty));
            parms.Add(new SmartParam("@email_format", (int)EmailFormat));
            parms.Add(new SmartParam("@use_when_contacting", UseWhenContacting ? "Y" : "N"));
            parms.Add(new SmartParam("@account_email_ind", IsAccountEmail ? "Y" : "N"));
            return parms.ToArray();
        }
    }

    /// <summary>E-mail addresses: those of a person (with or without the account's own address), or a list built up by the caller.</summary>
    [Serializable]
    public class NGWebEmailAddressCollection : NGWebArrayList<NGWebEmailAddress>
    {
        public NGWebEmailAddressCollection()
        { }

        public NGWebEmailAddressCollection(ClientDatabaseConnection cdb, NGWebPerson person, bool useAccountEmail)
            : base(cdb, "SELECT * FROM nx_email_address WHERE person_id = @person_id AND (delete_ind = 'N' OR delete_ind IS NULL)" +
                (useAccountEmail ? "" : " AND (account_email_ind = 'N' OR account_email_ind IS NULL)") + " ORDER BY email_address",
                new SmartParam("@person_id", person.Id))
        { }

        /// <summary>True where the list holds that address (any case) in that format.</summary>
        public bool ContainsEmail(string emailAddress, NGWebEmailFormat format)
        {
            return Exists(e => e.EmailFormat == format && string.Equals((e.EmailAddress ?? "").Trim(), (emailAddress ?? "").Trim(), StringComparison.OrdinalIgnoreCase));
        }
    }

    /// <summary>A portal account (table nx_account): its user name and the person it belongs to.</summary>
    [Serializable]
    public class NGWebAccount : NGWebObject
    {
        public NGWebAccount()
        {
            UserName = PersonID = string.Empty;
        }

        public NGWebAccount(IDataReader reader)
            : base(reader)
        { }

        public string UserName { get; set; }

        public string PersonID { get; set; }

        public bool IsLocked { get; set; }

        public DateTime? LastLoginAttemptTimestamp { get; set; }

        /// <summary>Clears the account's lock.</summary>
        public void UnlockAccount(ClientDatabaseConnection cdb)
        {
            cdb.ExecuteNonQuery("UPDATE nx_account SET locked_ind = 'N', lock_timestamp = NULL WHERE row_id = @row_id", new SmartParam("@row_id", Id));
        }

        /// <summary>Clears the account's lock (the handlers pass false for byPractice; the flag is not kept).</summary>
        public void UnlockAccount(ClientDatabaseConnection cdb, bool byPractice)
        {
            UnlockAccount(cdb);
        }

        /// <summary>Locks the account (the handlers pass false for byPractice; the flag is not kept).</summary>
        public void LockAccount(ClientDatabaseConnection cdb, bool byPractice)
        {
            cdb.ExecuteNonQuery("UPDATE nx_account SET locked_ind = 'Y', lock_timestamp = @lock_timestamp WHERE row_id = @row_id",
                new SmartParam("@lock_timestamp", DateTime.Now), new SmartParam("@row_id", Id));
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "USER_NAME": UserName = val; return true;
                case "PERSON_ID": PersonID = val; return true;
                case "LOCKED_IND": IsLocked = val == "Y"; return true;
                case "LAST_LOGIN_ATTEMPT_TIMESTAMP": LastLoginAttemptTimestamp = val.Length == 0 ? (DateTime?)null : Convert.ToDateTime(ExtractField(reader, index)); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_account WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_account (row_id, person_id, user_name, locked_ind, last_login_attempt_timestamp, delete_ind) " +
                "VALUES (@Id, @person_id, @user_name, @locked_ind, @last_login_attempt_timestamp, @delete_ind)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_account SET person_id = @person_id, user_name = @user_name, locked_ind = @locked_ind, " +
                "last_login_attempt_timestamp = @last_login_attempt_timestamp, delete_ind = @delete_ind WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            System.Collections.Generic.List<SmartParam> parms = new System.Collections.Generic.List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@person_id", PersonID ?? string.Empty));
            parms.Add(new SmartParam("@user_name", UserName ?? string.Empty));
            parms.Add(new SmartParam("@locked_ind", IsLocked ? "Y" : "N"));
            parms.Add(new SmartParam("@last_login_attempt_timestamp", LastLoginAttemptTimestamp.HasValue ? (object)LastLoginAttemptTimestamp.Value : DBNull.Value));
            return parms.ToArray();
        }
    }

    /// <summary>The accounts of a user name (any case), of an id, or of a person.</summary>
    [Serializable]
    public class NGWebAccountCollection : NGWebArrayList<NGWebAccount>, IDisposable
    {
        private const string SQL_BASE = "SELECT * FROM nx_account WHERE (delete_ind = 'N' OR delete_ind IS NULL) AND ";

        public NGWebAccountCollection()
        { }

        /// <summary>The accounts whose person has that e-mail address.</summary>
        public NGWebAccountCollection(ClientDatabaseConnection cdb, System.Net.Mail.MailAddress emailAddress)
            : base(cdb, SQL_BASE + "person_id IN (SELECT person_id FROM nx_email_address WHERE UPPER(email_address) = UPPER(@email_address))",
                new SmartParam("@email_address", emailAddress.Address))
        { }

        public NGWebAccountCollection(ClientDatabaseConnection cdb, string userName)
            : base(cdb, SQL_BASE + "UPPER(user_name) = UPPER(@user_name)", new SmartParam("@user_name", userName.Trim()))
        { }

        public NGWebAccountCollection(ClientDatabaseConnection cdb, Guid accountId)
            : base(cdb, SQL_BASE + "row_id = @row_id", new SmartParam("@row_id", accountId.ToString().ToUpper()))
        { }

        public NGWebAccountCollection(ClientDatabaseConnection cdb, NGWebPerson person)
            : base(cdb, SQL_BASE + "person_id = @person_id", new SmartParam("@person_id", person.Id))
        { }

        /// <summary>The accounts of a person, deleted ones too where asked.</summary>
        public NGWebAccountCollection(ClientDatabaseConnection cdb, NGWebPerson person, bool includeDeleted)
            : base(cdb, (includeDeleted ? "SELECT * FROM nx_account WHERE " : SQL_BASE) + "person_id = @person_id", new SmartParam("@person_id", person.Id))
        { }

        /// <summary>The accounts locked (or not) for at least the minutes given.</summary>
        public NGWebAccountCollection(ClientDatabaseConnection cdb, bool locked, int minutes)
            : base(cdb, SQL_BASE + "locked_ind = @locked_ind AND lock_timestamp <= @locked_before ORDER BY lock_timestamp",
                new SmartParam("@locked_ind", locked ? "Y" : "N"), new SmartParam("@locked_before", DateTime.Now.AddMinutes(-minutes)))
        { }

        public void Dispose()
        {
            Clear();
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A patient of a practice system without a portal person, as it is e-mailed: its name and address.</summary>
    public interface iLegacyGaldaRelPatient
    {
        string LastName { get; }

        string Email { get; }
    }
}
