using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>One open period of a day, from its start up to (not including) its end; an end of 0:00 is midnight.</summary>
    [Serializable]
    public partial class HoursOfOperationTimeBlock
    {
        /// <summary>The hour the hours-of-operation grids start at (midnight; the grid's StartAt changes it).</summary>
        public const short StartAt = 0;

        public HoursOfOperationTimeBlock(short fromHour, short fromMinute, short toHour, short toMinute)
        {
            FromHour = fromHour;
            FromMinute = fromMinute;
            ToHour = toHour;
            ToMinute = toMinute;
        }

        public short FromHour { get; set; }

        public short FromMinute { get; set; }

        public short ToHour { get; set; }

        public short ToMinute { get; set; }

        /// <summary>Minutes from midnight to the start.</summary>
        public int StartMinutes
        {
            get { return FromHour * 60 + FromMinute; }
        }

        /// <summary>Minutes from midnight to the end (1440 where the block runs to midnight).</summary>
        public int EndMinutes
        {
            get
            {
                int end = ToHour * 60 + ToMinute;
                return end == 0 ? 24 * 60 : end;
            }
        }

        /// <summary>The stored form, "9:00 - 9:30".</summary>
        public override string ToString()
        {
            return string.Format("{0}:{1:D2} - {2}:{3:D2}", FromHour, FromMinute, ToHour, ToMinute);
        }

        /// <summary>The block as a user reads it, in the local short time format.</summary>
        public string ToFriendlyString()
        {
            DateTime from = DateTime.Today.AddHours(FromHour).AddMinutes(FromMinute);
            DateTime to = DateTime.Today.AddHours(ToHour).AddMinutes(ToMinute);
            return from.ToShortTimeString() + " - " + to.ToShortTimeString();
        }
    }

    /// <summary>
    /// The open hours of one day of a location: its blocks, stored as "9:00 - 12:00|13:00 - 17:00".
    /// </summary>
    [Serializable]
    public partial class HoursOfOperation : List<HoursOfOperationTimeBlock>
    {
        /// <summary>Reads the stored form; an empty text is a closed day.</summary>
        public static HoursOfOperation Parse(string text)
        {
            HoursOfOperation hours = new HoursOfOperation();
            if (string.IsNullOrEmpty(text))
                return hours;
            foreach (string part in text.Split('|'))
            {
                if (part.Trim().Length == 0)
                    continue;
                string[] ends = part.Split('-');
                if (ends.Length != 2)
                    throw new FormatException("Not a block of hours: " + part);
                short fromHour, fromMinute, toHour, toMinute;
                ParseTime(ends[0], out fromHour, out fromMinute);
                ParseTime(ends[1], out toHour, out toMinute);
                hours.Add(new HoursOfOperationTimeBlock(fromHour, fromMinute, toHour, toMinute));
            }
            return hours;
        }

        private static void ParseTime(string text, out short hour, out short minute)
        {
            string[] hm = text.Trim().Split(':');
            hour = short.Parse(hm[0], CultureInfo.InvariantCulture);
            minute = hm.Length > 1 ? short.Parse(hm[1], CultureInfo.InvariantCulture) : (short)0;
            if (hour < 0 || hour > 23 || minute < 0 || minute > 59)
                throw new FormatException("Not a time of day: " + text);
        }

        /// <summary>True where a block holds the given moment.</summary>
        public bool IsOperating(short hour, short minute)
        {
            int t = hour * 60 + minute;
            foreach (HoursOfOperationTimeBlock block in this)
            {
                if (t >= block.StartMinutes && t < block.EndMinutes)
                    return true;
            }
            return false;
        }

        /// <summary>Sorts the blocks and joins those that touch or overlap.</summary>
        public void Normalize()
        {
            Sort(delegate (HoursOfOperationTimeBlock a, HoursOfOperationTimeBlock b) { return a.StartMinutes.CompareTo(b.StartMinutes); });
            for (int i = Count - 2; i >= 0; i--)
            {
                if (this[i + 1].StartMinutes <= this[i].EndMinutes)
                {
                    if (this[i + 1].EndMinutes > this[i].EndMinutes)
                    {
                        this[i].ToHour = this[i + 1].ToHour;
                        this[i].ToMinute = this[i + 1].ToMinute;
                    }
                    RemoveAt(i + 1);
                }
            }
        }

        /// <summary>The stored form.</summary>
        public override string ToString()
        {
            List<string> parts = new List<string>();
            foreach (HoursOfOperationTimeBlock block in this)
                parts.Add(block.ToString());
            return string.Join("|", parts.ToArray());
        }
    }

    /// <summary>A location of a practice (table nx_location): its address, phones and open hours a day.</summary>
    [Serializable]
    public partial class GaldaRelLocation : NGWebObject
    {
        public GaldaRelLocation()
        {
            PracticeID = NxPracticeID = LocationID = NxSystemId = Phone = Fax = string.Empty;
            Address = new BaseLocation { AddressLine1 = string.Empty, AddressLine2 = string.Empty, City = string.Empty, State = string.Empty, Zip = string.Empty };
            MondayTimes = new HoursOfOperation();
            TuesdayTimes = new HoursOfOperation();
            WednesdayTimes = new HoursOfOperation();
            ThursdayTimes = new HoursOfOperation();
            FridayTimes = new HoursOfOperation();
            SaturdayTimes = new HoursOfOperation();
            SundayTimes = new HoursOfOperation();
        }

        public GaldaRelLocation(IDataReader reader)
            : this()
        {
            for (int i = 0; i < reader.FieldCount; i++)
                SetValue(i, ref reader);
        }

        /// <summary>The practice (portal id) the location belongs to.</summary>
        public string PracticeID { get; set; }

        /// <summary>The portal practice the location belongs to.</summary>
        public string NxPracticeID { get; set; }

        /// <summary>The location's id in the EHR (location_mstr).</summary>
        public string LocationID { get; set; }

        public string NxSystemId { get; set; }

        [MaxLength(40)]
        public string Phone { get; set; }

        [MaxLength(40)]
        public string Fax { get; set; }

        public bool IsPatientSchedulable { get; set; }

        public BaseLocation Address { get; set; }

        public HoursOfOperation MondayTimes { get; set; }

        public HoursOfOperation TuesdayTimes { get; set; }

        public HoursOfOperation WednesdayTimes { get; set; }

        public HoursOfOperation ThursdayTimes { get; set; }

        public HoursOfOperation FridayTimes { get; set; }

        public HoursOfOperation SaturdayTimes { get; set; }

        public HoursOfOperation SundayTimes { get; set; }

        /// <summary>What keeps the location from being saved: a name and a phone number are required.</summary>
        public override ValidationErrorsCollection Validate()
        {
            ValidationErrorsCollection errors = new ValidationErrorsCollection();
            if (string.IsNullOrEmpty(Name) || Name.Trim().Length == 0)
                errors.Add(new ValidationError(this, "Name", "The location has no name."));
            if (string.IsNullOrEmpty(Phone) || Phone.Trim().Length == 0)
                errors.Add(new ValidationError(this, "Phone", "The location has no phone number."));
            if (string.IsNullOrEmpty(Address.AddressLine1) || Address.AddressLine1.Trim().Length == 0)
                errors.Add(new ValidationError(Address, "AddressLine1", "The location has no address."));
            return errors;
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NAME": Name = val; return true;
                case "PRACTICE_ID": PracticeID = val; return true;
                case "NX_PRACTICE_ID": NxPracticeID = val; return true;
                case "LOCATION_ID": LocationID = val; return true;
                case "NX_SYSTEM_ID": NxSystemId = val; return true;
                case "IS_PATIENT_SCHEDULABLE": IsPatientSchedulable = val == "1"; return true;
                case "PHONE": Phone = val; return true;
                case "FAX": Fax = val; return true;
                case "ADDRESS1": Address.AddressLine1 = val; return true;
                case "ADDRESS2": Address.AddressLine2 = val; return true;
                case "CITY": Address.City = val; return true;
                case "STATE": Address.State = val; return true;
                case "ZIP": Address.Zip = val; return true;
                case "MONDAY_TIMES": MondayTimes = HoursOfOperation.Parse(val); return true;
                case "TUESDAY_TIMES": TuesdayTimes = HoursOfOperation.Parse(val); return true;
                case "WEDNESDAY_TIMES": WednesdayTimes = HoursOfOperation.Parse(val); return true;
                case "THURSDAY_TIMES": ThursdayTimes = HoursOfOperation.Parse(val); return true;
                case "FRIDAY_TIMES": FridayTimes = HoursOfOperation.Parse(val); return true;
                case "SATURDAY_TIMES": SaturdayTimes = HoursOfOperation.Parse(val); return true;
                case "SUNDAY_TIMES": SundayTimes = HoursOfOperation.Parse(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_location WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_location (row_id, name, practice_id, nx_practice_id, location_id, nx_system_id, is_patient_schedulable, phone, fax, address1, address2, city, state, zip, " +
                "monday_times, tuesday_times, wednesday_times, thursday_times, friday_times, saturday_times, sunday_times, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @practice_id, @nx_practice_id, @location_id, @nx_system_id, @is_patient_schedulable, @phone, @fax, @address1, @address2, @city, @state, @zip, " +
                "@monday_times, @tuesday_times, @wednesday_times, @thursday_times, @friday_times, @saturday_times, @sunday_times, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_location SET name = @Name, practice_id = @practice_id, nx_practice_id = @nx_practice_id, location_id = @location_id, nx_system_id = @nx_system_id, " +
                "is_patient_schedulable = @is_patient_schedulable, phone = @phone, fax = @fax, address1 = @address1, address2 = @address2, city = @city, state = @state, zip = @zip, " +
                "monday_times = @monday_times, tuesday_times = @tuesday_times, wednesday_times = @wednesday_times, thursday_times = @thursday_times, " +
                "friday_times = @friday_times, saturday_times = @saturday_times, sunday_times = @sunday_times, delete_ind = @delete_ind, " +
                "modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@practice_id", PracticeID));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeID));
            parms.Add(new SmartParam("@location_id", LocationID));
            parms.Add(new SmartParam("@nx_system_id", NxSystemId));
            parms.Add(new SmartParam("@is_patient_schedulable", IsPatientSchedulable ? 1 : 0));
            parms.Add(new SmartParam("@phone", Phone));
            parms.Add(new SmartParam("@fax", Fax));
            parms.Add(new SmartParam("@address1", Address.AddressLine1));
            parms.Add(new SmartParam("@address2", Address.AddressLine2));
            parms.Add(new SmartParam("@city", Address.City));
            parms.Add(new SmartParam("@state", Address.State));
            parms.Add(new SmartParam("@zip", Address.Zip));
            parms.Add(new SmartParam("@monday_times", MondayTimes.ToString()));
            parms.Add(new SmartParam("@tuesday_times", TuesdayTimes.ToString()));
            parms.Add(new SmartParam("@wednesday_times", WednesdayTimes.ToString()));
            parms.Add(new SmartParam("@thursday_times", ThursdayTimes.ToString()));
            parms.Add(new SmartParam("@friday_times", FridayTimes.ToString()));
            parms.Add(new SmartParam("@saturday_times", SaturdayTimes.ToString()));
            parms.Add(new SmartParam("@sunday_times", SundayTimes.ToString()));
            return parms.ToArray();
        }
    }

    /// <summary>The locations of the client database or of one practice, not deleted.</summary>
    [Serializable]
    public partial class GaldaRelLocationCollection : NGWebArrayList<GaldaRelLocation>
    {
        private const string SQL_ALL = "SELECT * FROM nx_location WHERE delete_ind = 'N'";
        private const string SQL_SELECT = "SELECT * FROM nx_location WHERE practice_id = @practice_id AND delete_ind = 'N' ORDER BY name";

        public GaldaRelLocationCollection()
        { }

        public GaldaRelLocationCollection(ClientDatabaseConnection cdb)
            : base(cdb, SQL_ALL)
        { }

        public GaldaRelLocationCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice)
            : base(cdb, SQL_SELECT, new SmartParam("@practice_id", practice.PracticeId))
        { }

        /// <summary>The location of an id, where it is not deleted.</summary>
        public GaldaRelLocationCollection(ClientDatabaseConnection cdb, string locationId)
            : base(cdb, SQL_ALL + " AND row_id = @row_id", new SmartParam("@row_id", locationId))
        { }
    }

    /// <summary>A provider of a practice as the portal lists it (table nx_provider).</summary>
    [Serializable]
    public partial class GaldaRelProvider : NGWebObject
    {
        public GaldaRelProvider()
        {
            PracticeID = ProviderID = LastName = FirstName = string.Empty;
        }

        public GaldaRelProvider(IDataReader reader)
            : this()
        {
            for (int i = 0; i < reader.FieldCount; i++)
                SetValue(i, ref reader);
        }

        /// <summary>The provider of an id (at the practice, where one is given); left empty where there is none.</summary>
        public GaldaRelProvider(ClientDatabaseConnection cdb, string practiceId, string providerId)
            : this()
        {
            NGWebArrayList<GaldaRelProvider> found = new NGWebArrayList<GaldaRelProvider>(cdb,
                "SELECT * FROM nx_provider WHERE (row_id = @provider_id OR provider_id = @provider_id)" +
                (string.IsNullOrEmpty(practiceId) ? string.Empty : " AND practice_id = @practice_id"),
                new SmartParam("@provider_id", providerId), new SmartParam("@practice_id", practiceId ?? string.Empty));
            if (found.Count == 0)
                return;
            GaldaRelProvider p = found[0];
            Id = p.Id; Name = p.Name; PracticeID = p.PracticeID; ProviderID = p.ProviderID; LastName = p.LastName; FirstName = p.FirstName;
        }

        public string PracticeID { get; set; }

        /// <summary>The provider's id in the EHR (provider_mstr).</summary>
        public string ProviderID { get; set; }

        public string LastName { get; set; }

        public string FirstName { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NAME": Name = val; return true;
                case "PRACTICE_ID": PracticeID = val; return true;
                case "PROVIDER_ID": ProviderID = val; return true;
                case "LAST_NAME": LastName = val; return true;
                case "FIRST_NAME": FirstName = val; return true;
                case "RENDERING_IND": Rendering = val == "Y"; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_provider WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_provider (row_id, name, practice_id, provider_id, last_name, first_name, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @practice_id, @provider_id, @last_name, @first_name, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_provider SET name = @Name, practice_id = @practice_id, provider_id = @provider_id, last_name = @last_name, first_name = @first_name, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@practice_id", PracticeID));
            parms.Add(new SmartParam("@provider_id", ProviderID));
            parms.Add(new SmartParam("@last_name", LastName));
            parms.Add(new SmartParam("@first_name", FirstName));
            return parms.ToArray();
        }
    }

    /// <summary>The providers of a practice, not deleted, by name.</summary>
    [Serializable]
    public partial class GaldaRelProvidersCollection : NGWebArrayList<GaldaRelProvider>
    {
        public GaldaRelProvidersCollection()
        { }

        public GaldaRelProvidersCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice)
            : this(cdb, practice.PracticeId)
        { }

        /// <summary>The providers of the practice of that id.</summary>
        public GaldaRelProvidersCollection(ClientDatabaseConnection cdb, string practiceId)
            : base(cdb, "SELECT * FROM nx_provider WHERE practice_id = @practice_id AND delete_ind = 'N' ORDER BY name", new SmartParam("@practice_id", practiceId))
        { }
    }
}
