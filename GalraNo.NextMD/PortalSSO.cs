using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Practice;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>A practice enabled for single sign-on (table sso_enabled_practices), sent to the other side as SSO_PRACT.</summary>
    [Serializable]
    public class SSOEnabledPracticesEntity
    {
        public SSOEnabledPracticesEntity()
        {
            NxPracticeId = string.Empty;
            PracticeName = string.Empty;
            SiteId = string.Empty;
        }

        public string NxPracticeId { get; set; }

        public string PracticeName { get; set; }

        public string SiteId { get; set; }

        public bool NewlyAssigned { get; set; }

        public DateTime ModifyTimestamp { get; set; }
    }

    /// <summary>The single sign-on practices of the data source the configuration names.</summary>
    public class SSOEnabledPracticesData
    {
        internal const string MessageType = "SSO_PRACT";

        private readonly ISession m_Session;
        private readonly IConfigurationProvider m_ConfigProvider;

        public SSOEnabledPracticesData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
        {
            m_Session = session;
            m_ConfigProvider = configProvider;
        }

        private ClientDatabaseConnection Connect()
        {
            OdbcDataSourceEntry entry = m_ConfigProvider.ConnectionInformation(m_Session.Environment);
            OdbcDataSource dsn = entry as OdbcDataSource ?? new OdbcDataSource(entry.Dsn, entry.Uid, entry.Password);
            return new ClientDatabaseConnection(dsn, entry.IsPortalServerDB, m_Session.LogTargetName);
        }

        /// <summary>Makes the practices table where it is missing; a failure is answered in error.</summary>
        public bool InitializeTableInDB(ref string error)
        {
            try
            {
                using (ClientDatabaseConnection cdb = Connect())
                    cdb.ExecuteNonQuery("CREATE TABLE IF NOT EXISTS sso_enabled_practices (nx_practice_id varchar(36) NOT NULL PRIMARY KEY, " +
                        "practice_name varchar(100), site_id varchar(100), newly_assigned_ind char(1) DEFAULT 'N', modify_timestamp timestamp NOT NULL)");
                return true;
            }
            catch (Exception ex)
            {
                error = UtilityFunctions.RecursiveExceptionMessage(ex);
                return false;
            }
        }

        /// <summary>The practices changed since the given time: the newly assigned ones, or the others.</summary>
        public SSOEnabledPracticesEntity[] FetchSSOPractices(DateTime since, bool newlyAssigned)
        {
            List<SSOEnabledPracticesEntity> result = new List<SSOEnabledPracticesEntity>();
            using (ClientDatabaseConnection cdb = Connect())
            using (IDataReader reader = cdb.Query("SELECT nx_practice_id, practice_name, site_id, modify_timestamp FROM sso_enabled_practices " +
                "WHERE newly_assigned_ind = @newly AND modify_timestamp >= @since ORDER BY nx_practice_id", CommandBehavior.Default,
                new SmartParam("@newly", newlyAssigned ? "Y" : "N"), new SmartParam("@since", since)))
            {
                while (reader.Read())
                    result.Add(new SSOEnabledPracticesEntity
                    {
                        NxPracticeId = reader.GetValue(0).ToString(),
                        PracticeName = reader.IsDBNull(1) ? string.Empty : reader.GetValue(1).ToString(),
                        SiteId = reader.IsDBNull(2) ? string.Empty : reader.GetValue(2).ToString(),
                        NewlyAssigned = newlyAssigned,
                        ModifyTimestamp = Convert.ToDateTime(reader.GetValue(3))
                    });
            }
            return result.ToArray();
        }

        /// <summary>Keeps a practice sent from the other side (SSO_PRACT).</summary>
        public bool Save(SSOEnabledPracticesEntity practice)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                SmartParam[] parms = { new SmartParam("@nx_practice_id", practice.NxPracticeId), new SmartParam("@practice_name", practice.PracticeName),
                    new SmartParam("@site_id", practice.SiteId), new SmartParam("@newly", practice.NewlyAssigned ? "Y" : "N"),
                    new SmartParam("@modify_timestamp", DateTime.Now) };
                if (cdb.ExecuteScalar("SELECT COUNT(*) FROM sso_enabled_practices WHERE nx_practice_id = @nx_practice_id", parms[0]) > 0)
                    cdb.ExecuteNonQuery("UPDATE sso_enabled_practices SET practice_name = @practice_name, site_id = @site_id, newly_assigned_ind = @newly, " +
                        "modify_timestamp = @modify_timestamp WHERE nx_practice_id = @nx_practice_id", parms);
                else
                    cdb.ExecuteNonQuery("INSERT INTO sso_enabled_practices (nx_practice_id, practice_name, site_id, newly_assigned_ind, modify_timestamp) " +
                        "VALUES (@nx_practice_id, @practice_name, @site_id, @newly, @modify_timestamp)", parms);
            }
            return true;
        }
    }
}

namespace GalraNo.GaldaRel.Engines
{
    public partial class MessageQueueEngine
    {
        /// <summary>Queues each practice as its own SSO_PRACT message.</summary>
        public void EnQueue(SSOEnabledPracticesEntity[] practices)
        {
            foreach (SSOEnabledPracticesEntity practice in practices)
                EnQueue(new QueuedMessage
                {
                    Type = SSOEnabledPracticesData.MessageType,
                    MessageTypeGUID = PortalExport.PortalMessageTypeGuid,
                    NxPracticeId = practice.NxPracticeId,
                    Message = PracticeXml(practice)
                });
        }

        private static string PracticeXml(SSOEnabledPracticesEntity practice)
        {
            using (StringWriter w = new StringWriter())
            {
                new XmlSerializer(typeof(SSOEnabledPracticesEntity)).Serialize(w, practice);
                return w.ToString();
            }
        }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A practice a patient belongs to, for the patient's enrollment.</summary>
    [Serializable]
    public partial class GaldaRelPatientPractice : NGWebObject
    {
        public GaldaRelPatientPractice()
        { }

        public GaldaRelPatientPractice(SSOEnabledPracticesEntity practice)
        {
            NxPracticeId = practice.NxPracticeId;
            PracticeName = practice.PracticeName;
        }

        public string NxPracticeId { get; set; }

        public string PracticeName { get; set; }

        /// <summary>The practice's id (NxPracticeId).</summary>
        public override string Id
        {
            get { return NxPracticeId; }
            set { NxPracticeId = value; }
        }
    }

    [Serializable]
    public class GaldaRelPatientPracticeCollection : List<GaldaRelPatientPractice>
    { }

    /// <summary>A person of a single sign-on practice, with the portal practice it is enrolled through; e-mailed as a legacy patient (its profile's address).</summary>
    [Serializable]
    public partial class GaldaRelPatient : NextMDPatient, iLegacyGaldaRelPatient
    {
        public GaldaRelPatient()
        {
            PracticeName = string.Empty;
        }

        /// <summary>The person of that id with the address of the person row; an unknown id leaves the patient empty.</summary>
        public GaldaRelPatient(ClientDatabaseConnection cdb, string personId)
            : base(cdb, personId)
        {
            PracticeName = string.Empty;
            using (IDataReader reader = cdb.Query("SELECT address_line_1, address_line_2, city, state, zip FROM person WHERE person_id = @person_id",
                CommandBehavior.Default, new SmartParam("@person_id", personId ?? string.Empty)))
            {
                if (reader.Read())
                {
                    AddressLine1 = reader.IsDBNull(0) ? string.Empty : Convert.ToString(reader.GetValue(0));
                    AddressLine2 = reader.IsDBNull(1) ? string.Empty : Convert.ToString(reader.GetValue(1));
                    City = reader.IsDBNull(2) ? string.Empty : Convert.ToString(reader.GetValue(2));
                    State = reader.IsDBNull(3) ? string.Empty : Convert.ToString(reader.GetValue(3));
                    Zip = reader.IsDBNull(4) ? string.Empty : Convert.ToString(reader.GetValue(4));
                }
            }
        }

        /// <summary>The portal practice id of the person's practice (PracticeId) and its name.</summary>
        public string PracticeName { get; set; }

        /// <summary>Locks or unlocks the profile with no lock time, so no time-out lifts the lock.</summary>
        public void SetAccountLockStatusPermanant(ClientDatabaseConnection cdb, bool locked)
        {
            cdb.ExecuteNonQuery("UPDATE profile SET account_locked_ind = @account_locked_ind, lock_timestamp = NULL WHERE person_id = @person_id",
                new SmartParam("@account_locked_ind", locked ? "Y" : "N"), new SmartParam("@person_id", PersonId));
        }

        /// <summary>The patient's id is the person's.</summary>
        public override string Id
        {
            get { return PersonId; }
            set { PersonId = value; }
        }

        public string Email { get; set; }

    }

    /// <summary>The persons of single sign-on practices that are not yet enrolled on the portal.</summary>
    public partial class GaldaRelPatientCollection : List<GaldaRelPatient>
    {
        private const string Select = "SELECT p.person_id, p.person_nbr, p.first_name, p.last_name, p.date_of_birth, p.enterprise_id, pp.nx_practice_id, pr.practice_name " +
            "FROM person p JOIN portal_practices pp ON pp.enterprise_id = p.enterprise_id AND pp.practice_id = p.practice_id " +
            "LEFT JOIN practice pr ON pr.practice_id = p.practice_id " +
            "WHERE p.person_id NOT IN (SELECT person_id FROM portal_enrollments)";

        /// <summary>The persons of the enabled practices that are not newly assigned (those come with the second pass).</summary>
        public GaldaRelPatientCollection(ClientDatabaseConnection cdb, SSOEnabledPracticesEntity[] newlyAssigned, SSOEnabledPracticesEntity[] enabled)
        {
            List<string> newIds = Ids(newlyAssigned);
            foreach (string id in Ids(enabled))
                if (!newIds.Contains(id))
                    Load(cdb, Select + " AND pp.nx_practice_id = @nx_practice_id", new SmartParam("@nx_practice_id", id));
        }

        /// <summary>The persons of the newly assigned practices, where the practice was assigned since the last run.</summary>
        public GaldaRelPatientCollection(ClientDatabaseConnection cdb, SSOEnabledPracticesEntity[] newlyAssigned, DateTime lastRun)
        {
            if (newlyAssigned == null)
                return;
            foreach (SSOEnabledPracticesEntity practice in newlyAssigned)
                if (practice.ModifyTimestamp >= lastRun)
                    Load(cdb, Select + " AND pp.nx_practice_id = @nx_practice_id", new SmartParam("@nx_practice_id", practice.NxPracticeId));
        }

        private const string ProfileSelect = "SELECT person_id, first_name, last_name, email_address, practice_id FROM profile WHERE ";

        /// <summary>The portal profiles of a mail's account recipients.</summary>
        public GaldaRelPatientCollection(ClientDatabaseConnection cdb, GalraNo.GaldaRel.Communications.DeliveryList recipients)
        {
            foreach (GalraNo.GaldaRel.Communications.DeliveryAddress a in recipients)
                if (a.AddressType == GalraNo.GaldaRel.Communications.DeliveryAddressType.Account)
                    LoadProfiles(cdb, ProfileSelect + "person_id = @person_id", new SmartParam("@person_id", a.AddressId));
        }

        /// <summary>The portal profile (table profile) of a person.</summary>
        public GaldaRelPatientCollection(ClientDatabaseConnection cdb, string personId)
        {
            LoadProfiles(cdb, ProfileSelect + "person_id = @person_id", new SmartParam("@person_id", personId));
        }

        /// <summary>The profiles locked (or not) for at least the minutes given.</summary>
        /// <summary>The portal profiles of that e-mail address; where legacyOnly, the address is matched as the profile holds it.</summary>
        public GaldaRelPatientCollection(ClientDatabaseConnection cdb, System.Net.Mail.MailAddress emailAddress, bool legacyOnly)
        {
            LoadProfiles(cdb, ProfileSelect + "UPPER(email_address) = UPPER(@email_address)", new SmartParam("@email_address", emailAddress.Address));
        }

        public GaldaRelPatientCollection(ClientDatabaseConnection cdb, bool locked, int minutes)
        {
            LoadProfiles(cdb, ProfileSelect + "account_locked_ind = @account_locked_ind AND lock_timestamp <= @locked_before ORDER BY lock_timestamp",
                new SmartParam("@account_locked_ind", locked ? "Y" : "N"), new SmartParam("@locked_before", DateTime.Now.AddMinutes(-minutes)));
        }

        private void LoadProfiles(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
        {
            using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default, parms))
            {
                while (reader.Read())
                {
                    GaldaRelPatient patient = new GaldaRelPatient();
                    patient.PersonId = Field(reader, 0);
                    patient.FirstName = Field(reader, 1);
                    patient.LastName = Field(reader, 2);
                    patient.Email = Field(reader, 3);
                    patient.PracticeId = Field(reader, 4);
                    Add(patient);
                }
            }
        }

        private static List<string> Ids(SSOEnabledPracticesEntity[] practices)
        {
            List<string> ids = new List<string>();
            if (practices != null)
                foreach (SSOEnabledPracticesEntity p in practices)
                    ids.Add(p.NxPracticeId);
            return ids;
        }

        private void Load(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
        {
            using (IDataReader reader = cdb.Query(sql + " ORDER BY p.person_nbr", CommandBehavior.Default, parms))
            {
                while (reader.Read())
                {
                    GaldaRelPatient patient = new GaldaRelPatient();
                    patient.PersonId = Field(reader, 0);
                    patient.PersonNumber = Field(reader, 1).Trim();
                    patient.FirstName = Field(reader, 2);
                    patient.LastName = Field(reader, 3);
                    patient.DateOfBirth = Field(reader, 4);
                    patient.EnterpriseId = Field(reader, 5);
                    patient.PracticeId = Field(reader, 6);
                    patient.PracticeName = Field(reader, 7);
                    Add(patient);
                }
            }
        }

        private static string Field(IDataReader reader, int index)
        {
            return reader.IsDBNull(index) ? string.Empty : Convert.ToString(reader.GetValue(index));
        }
    }

    /// <summary>A person the bulk enrollment's query names: person id, portal practice id and external (badge) id.</summary>
    public class GaldaRelPersonToEnroll
    {
        public string PersonId { get; set; }

        public string NxPracticeId { get; set; }

        public string ExternalId { get; set; }
    }

    /// <summary>
    /// The persons the configured query or stored procedure returns (columns person_id and nx_practice_id, and
    /// the external id in the named column; none where no column is named).
    /// </summary>
    public class GaldaRelPersonToEnrollCollection : List<GaldaRelPersonToEnroll>
    {
        public GaldaRelPersonToEnrollCollection(ClientDatabaseConnection cdb, string personListSql, string externalIdFieldName)
        {
            string sql = personListSql.Trim();
            if (sql.IndexOf(' ') < 0)
                sql = "EXECUTE " + sql;
            using (IDataReader reader = cdb.Query(sql, CommandBehavior.Default))
            {
                while (reader.Read())
                    Add(new GaldaRelPersonToEnroll
                    {
                        PersonId = Convert.ToString(reader["person_id"]),
                        NxPracticeId = Convert.ToString(reader["nx_practice_id"]),
                        ExternalId = string.IsNullOrEmpty(externalIdFieldName) ? string.Empty : Convert.ToString(reader[externalIdFieldName])
                    });
            }
        }
    }

    /// <summary>
    /// A single sign-on enrollment made without the patient's part (SSO_ENROL): the site keeps the enrollment
    /// (table portal_enrollments) and sends it; the portal makes the patient's profile and saves it; the site
    /// completes it when the answer comes back.
    /// </summary>
    [Serializable]
    [XmlInclude(typeof(GaldaRelPatient))]
    public class GaldaRelSilentEnrollment : NGWebObject
    {
        internal const string MessageType = "SSO_ENROL";

        public GaldaRelSilentEnrollment()
        {
            NxPracticeId = string.Empty;
            SectionName = string.Empty;
            ExternalId = string.Empty;
            Patient = new NextMDPatient();
        }

        public GaldaRelSilentEnrollment(ClientDatabaseConnection cdb, string personId, string nxPracticeId, string sectionName, string externalId)
            : this()
        {
            NxPracticeId = nxPracticeId ?? string.Empty;
            SectionName = sectionName ?? string.Empty;
            ExternalId = externalId ?? string.Empty;
            NextMDPatient patient = new NextMDPatient();
            if (!patient.Read(cdb, "SELECT " + NextMDPatient.Columns + " FROM person WHERE person_id = @person_id", new SmartParam("@person_id", personId)))
                throw new InvalidOperationException("Person " + personId + " not found.");
            Patient = patient;
        }

        public string NxPracticeId { get; set; }

        /// <summary>The site section the practice is enrolled under.</summary>
        public string SectionName { get; set; }

        public string ExternalId { get; set; }

        public NextMDPatient Patient { get; set; }

        /// <summary>The portal profile made for the patient (on the portal's side).</summary>
        public string ProfileId { get; set; }

        public bool IsComplete { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM portal_enrollments WHERE person_id = @person_id AND site_id = @site_id";
        }

        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return new[] { new SmartParam("@person_id", Patient.PersonId), new SmartParam("@site_id", SectionName) };
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO portal_enrollments (person_id, site_id, nx_practice_id, external_id, create_timestamp) VALUES (@person_id, @site_id, @nx_practice_id, @external_id, @create_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE portal_enrollments SET nx_practice_id = @nx_practice_id, external_id = @external_id WHERE person_id = @person_id AND site_id = @site_id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return new[] { new SmartParam("@person_id", Patient.PersonId), new SmartParam("@site_id", SectionName),
                new SmartParam("@nx_practice_id", NxPracticeId), new SmartParam("@external_id", ExternalId), new SmartParam("@create_timestamp", DateTime.Now) };
        }

        public override bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return PortalExport.Export(cdb, this, MessageType, NxPracticeId, currentUser);
        }

        /// <summary>Makes the patient's portal profile (once); with silent, no user name is asked of the patient.</summary>
        public void CreateProfile(ClientDatabaseConnection cdb, bool silent)
        {
            if (string.IsNullOrEmpty(ProfileId))
                ProfileId = Guid.NewGuid().ToString().ToUpper();
        }

        /// <summary>The site's side once the portal has answered: the enrollment is complete.</summary>
        public void Complete(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            IsComplete = true;
            Save(cdb, currentUser);
        }
    }

    /// <summary>The portal systems of the site (table portal_system: the site's system id), first the site's own.</summary>
    public class GaldaRelSystemCollection : NGWebArrayList<GaldaRelSystem>
    {
        public GaldaRelSystemCollection(ClientDatabaseConnection cdb)
            : base(cdb, "SELECT system_id AS row_id FROM portal_system ORDER BY system_id")
        { }
    }

    public partial class PatientPortalAPIEnrollment
    {
        /// <summary>The enrollment of a single sign-on practice's patient on the site, by its person number.</summary>
        public PatientPortalAPIEnrollment(GaldaRelPatient patient, string siteId, string personNumber)
            : this(personNumber, siteId, patient.PracticeId)
        {
            Patient = patient;
        }

        /// <summary>Sends the enrollment to the portal as a single sign-on enrollment (SSO_ENROL).</summary>
        public bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            GaldaRelSilentEnrollment enrollment = new GaldaRelSilentEnrollment
            {
                Patient = Patient,
                NxPracticeId = m_NxPracticeId,
                SectionName = m_SiteId,
                ExternalId = m_ExternalId
            };
            return enrollment.Export(cdb, currentUser);
        }
    }
}
