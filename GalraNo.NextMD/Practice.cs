using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// A user of the EMR as the portal objects name them (table nx_emr_user): id and name, login, the
    /// practice and enterprise, and the person.
    /// </summary>
    [Serializable]
    public partial class EmrUser : EmrPrincipal
    {
        public EmrUser()
        {
            LoginId = PracticeId = EnterpriseId = string.Empty;
            Person = new NGWebPerson();
        }

        public EmrUser(IDataReader reader)
            : base(reader)
        { }

        public string LoginId { get; set; }

        public string PracticeId { get; set; }

        public string EnterpriseId { get; set; }

        public NGWebPerson Person { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "LOGIN_ID": LoginId = val; return true;
                case "PRACTICE_ID": PracticeId = val; return true;
                case "ENTERPRISE_ID": EnterpriseId = val; return true;
                case "USER_NAME": Name = val; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_emr_user WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_emr_user (row_id, user_name, login_id, practice_id, enterprise_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @login_id, @practice_id, @enterprise_id, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_emr_user SET user_name = @Name, login_id = @login_id, practice_id = @practice_id, enterprise_id = @enterprise_id, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@login_id", LoginId));
            parms.Add(new SmartParam("@practice_id", PracticeId));
            parms.Add(new SmartParam("@enterprise_id", EnterpriseId));
            return parms.ToArray();
        }
    }

    /// <summary>An EMR user with the details the portal sessions carry.</summary>
    [Serializable]
    public class EMRUserExtended : EmrUser
    {
        public EMRUserExtended()
        { }
    }

    /// <summary>
    /// The account the queue processors and message processors act as when they save: the system
    /// account, with a fixed id.
    /// </summary>
    [Serializable]
    public class ServiceUserAccount : EMRUserExtended
    {
        /// <summary>The id the service account saves under.</summary>
        public const string ServiceAccountId = "00000000-0000-0000-0000-000000000000";

        public ServiceUserAccount()
        {
            Id = ServiceAccountId;
            Name = "Service Account";
        }

        /// <summary>
        /// Records the service account as a user of a client database (inserted the first time, else
        /// updated), so that the rows the processors save under its id name a known user.
        /// </summary>
        public bool Save(ClientDatabaseConnection cdb, ServiceUserAccount account)
        {
            return base.Save(cdb, account);
        }
    }

    /// <summary>A practice of the client database (table practice).</summary>
    [Serializable]
    public partial class GaldaRelPractice : NGWebObject, ICloneable
    {
        /// <summary>A copy (the practice screen edits one of the session's practice).</summary>
        public object Clone()
        {
            return MemberwiseClone();
        }

        public GaldaRelPractice()
        {
            EnterpriseId = PracticeId = NxEnterpriseId = NxSystemId = HomeLinkUrl = FromEmail = EmailAlias = string.Empty;
        }

        /// <summary>The database version of the client that sent the practice.</summary>
        public string NxVersion { get; set; }

        public GaldaRelPractice(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The practice that sends its portal mail from an address (or, where given, of that id); an exception where there is none.</summary>
        public GaldaRelPractice(ClientDatabaseConnection cdb, string fromEmail, string practiceId)
            : this()
        {
            GaldaRelPracticesCollection found = string.IsNullOrEmpty(practiceId)
                ? new GaldaRelPracticesCollection(cdb, "UPPER(from_email) = UPPER(@from_email)", new SmartParam("@from_email", fromEmail))
                : new GaldaRelPracticesCollection(cdb, practiceId);
            if (found.Count == 0)
                throw new Exception("No practice sends from " + fromEmail);
            GaldaRelPractice p = found[0];
            Id = p.Id; Name = p.Name; EnterpriseId = p.EnterpriseId; PracticeId = p.PracticeId; NxEnterpriseId = p.NxEnterpriseId;
            NxSystemId = p.NxSystemId; HomeLinkUrl = p.HomeLinkUrl; FromEmail = p.FromEmail; EmailAlias = p.EmailAlias;
        }

        /// <summary>The practice of an id; an exception where there is none.</summary>
        public GaldaRelPractice(ClientDatabaseConnection cdb, string practiceId)
            : this(cdb, null, practiceId)
        { }

        public string EnterpriseId { get; set; }

        public string PracticeId { get; set; }

        /// <summary>The practice's portal texts, sent with it where filled.</summary>
        public GaldaRelPracticeWebTextCollection WebTexts { get; set; } = new GaldaRelPracticeWebTextCollection();

        public string NxEnterpriseId { get; set; }

        public string NxSystemId { get; set; }

        private bool? m_GaldaRelEnabled;

        /// <summary>Whether the practice is on the portal: it has its portal enterprise, unless the practice screen set it.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool GaldaRelEnabled
        {
            get { return m_GaldaRelEnabled ?? !string.IsNullOrEmpty(NxEnterpriseId); }
            set { m_GaldaRelEnabled = value; }
        }

        public string HomeLinkUrl { get; set; }

        /// <summary>The sender address the practice set for its portal e-mail (empty: the configured default).</summary>
        public string FromEmail { get; set; }

        /// <summary>The sender name shown with FromEmail.</summary>
        public string EmailAlias { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "PRACTICE_ID":
                    Id = PracticeId = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "NX_ENTERPRISE_ID":
                    NxEnterpriseId = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "NX_SYSTEM_ID":
                    NxSystemId = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "HOME_LINK_URL":
                    HomeLinkUrl = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "FROM_EMAIL":
                    FromEmail = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "EMAIL_ALIAS":
                    EmailAlias = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "PRACTICE_NAME":
                    Name = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "ENTERPRISE_ID":
                    EnterpriseId = Convert.ToString(ExtractField(reader, index));
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM practice WHERE practice_id = @practice_id";
        }

        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return new SmartParam[] { new SmartParam("@practice_id", PracticeId ?? string.Empty) };
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO practice (enterprise_id, practice_id, practice_name, nx_enterprise_id, nx_system_id, home_link_url, from_email, email_alias, delete_ind) " +
                "VALUES (@enterprise_id, @practice_id, @Name, @nx_enterprise_id, @nx_system_id, @home_link_url, @from_email, @email_alias, @delete_ind)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE practice SET practice_name = @Name, nx_enterprise_id = @nx_enterprise_id, nx_system_id = @nx_system_id, home_link_url = @home_link_url, " +
                "from_email = @from_email, email_alias = @email_alias, delete_ind = @delete_ind WHERE practice_id = @practice_id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@enterprise_id", EnterpriseId ?? string.Empty));
            parms.Add(new SmartParam("@practice_id", PracticeId ?? string.Empty));
            parms.Add(new SmartParam("@nx_enterprise_id", NxEnterpriseId ?? string.Empty));
            parms.Add(new SmartParam("@nx_system_id", NxSystemId ?? string.Empty));
            parms.Add(new SmartParam("@home_link_url", HomeLinkUrl ?? string.Empty));
            parms.Add(new SmartParam("@from_email", FromEmail ?? string.Empty));
            parms.Add(new SmartParam("@email_alias", EmailAlias ?? string.Empty));
            return parms.ToArray();
        }

        /// <summary>Saves the practice (table practice) and then its link to its portal id (table brilelix_practices, practice_id to nx_practice_id),
        /// where it carries one (a practice read from the table holds its practice id as its id).</summary>
        public override bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            if (!base.Save(cdb, currentUser))
                return false;
            if (Id == PracticeId)
                return true;
            try
            {
                SmartParam[] parms = { new SmartParam("@practice_id", PracticeId ?? string.Empty), new SmartParam("@nx_practice_id", Id) };
                if (cdb.ExecuteScalar("SELECT COUNT(*) FROM brilelix_practices WHERE practice_id = @practice_id", parms[0]) == 0)
                    cdb.ExecuteNonQuery("INSERT INTO brilelix_practices (practice_id, nx_practice_id) VALUES (@practice_id, @nx_practice_id)", parms);
                else
                    cdb.ExecuteNonQuery("UPDATE brilelix_practices SET nx_practice_id = @nx_practice_id WHERE practice_id = @practice_id", parms);
                return true;
            }
            catch (Exception ex)
            {
                LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
                return false;
            }
        }
    }

    /// <summary>The practices of a client database, or the one of an id.</summary>
    [Serializable]
    public class GaldaRelPracticesCollection : NGWebArrayList<GaldaRelPractice>
    {
        public GaldaRelPracticesCollection()
        { }

        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT practice_id, practice_name, enterprise_id, nx_enterprise_id, nx_system_id, home_link_url, from_email, email_alias FROM practice WHERE delete_ind = 'N' OR delete_ind IS NULL ORDER BY practice_name"))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        /// <summary>The practices of an enterprise.</summary>
        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb, GaldaRelEnterprise enterprise)
            : this(cdb, "enterprise_id = @enterprise_id", new SmartParam("@enterprise_id", enterprise.EMRId ?? enterprise.Id))
        { }

                /// <summary>The practices not deleted (activeOnly), or all.</summary>
        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb, bool activeOnly)
            : this(cdb, activeOnly ? "delete_ind = 'N' OR delete_ind IS NULL" : "1 = 1")
        { }

        internal GaldaRelPracticesCollection(ClientDatabaseConnection cdb, string condition, params SmartParam[] parms)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT practice_id, practice_name, enterprise_id, nx_enterprise_id, nx_system_id, home_link_url, from_email, email_alias FROM practice WHERE " + condition + " ORDER BY practice_name", parms))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        /// <summary>The practice a patient belongs to.</summary>
        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb, GaldaRelPatientPractice patientPractice)
            : this(cdb, patientPractice.NxPracticeId)
        { }

        /// <summary>The practice of that id; where activeOnly, only while it is not deleted.</summary>
        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb, string practiceId, bool activeOnly)
            : this(cdb, activeOnly ? "practice_id = @practice_id AND (delete_ind = 'N' OR delete_ind IS NULL)" : "practice_id = @practice_id",
                  new SmartParam("@practice_id", practiceId))
        { }

        public GaldaRelPracticesCollection(ClientDatabaseConnection cdb, string practiceId)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT practice_id, practice_name, enterprise_id, nx_enterprise_id, nx_system_id, home_link_url, from_email, email_alias FROM practice WHERE practice_id = @practice_id",
                new SmartParam("@practice_id", practiceId)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }
    }

    /// <summary>An enterprise of the client database (table enterprise).</summary>
    [Serializable]
    public class GaldaRelEnterprise : NGWebObject, ICloneable
    {
        /// <summary>A copy (the practice screen edits one of the session's enterprise).</summary>
        public object Clone()
        {
            return MemberwiseClone();
        }

        public GaldaRelEnterprise()
        {
            ClientServiceVersion = string.Empty;
        }

        public GaldaRelEnterprise(GaldaRelEnterprise src)
            : base(src)
        { }

        public GaldaRelEnterprise(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The version of the comm service the enterprise's site last connected with.</summary>
        public string ClientServiceVersion { get; set; }

        /// <summary>The enterprise's id in the EMR database.</summary>
        public string EMRId { get; set; }

        /// <summary>Whom to tell when the enterprise's site stops polling.</summary>
        public string PrimaryNotificationEmail { get; set; }

        public string SecondaryNotificationEmail { get; set; }

        /// <summary>The machine, database and address the site's comm service last polled from.</summary>
        public string CommServerMachineName { get; set; }

        public string ClientDBVersion { get; set; }

        public string ClientDBName { get; set; }

        public string ClientIPAddress { get; set; }

        /// <summary>When the site last connected (UpdateConnectionStats).</summary>
        public DateTime? LastPollTime { get; set; }

        /// <summary>Whether the site's inactivity has been told (notification_sent_ind).</summary>
        public bool NotificationSent { get; set; }

        /// <summary>Stamps the last connection and keeps the site's address, database and version it reported.</summary>
        public void UpdateConnectionStats(ClientDatabaseConnection cdb, GaldaRelSiteInfo siteInfo)
        {
            UpdateConnectionStats(cdb);
        }

        /// <summary>The portal system the enterprise belongs to (set from the site's system where empty).</summary>
        public string NXSystemID { get; set; }

        /// <summary>Records whether the site's inactivity has been told.</summary>
        public void UpdateNotificationSentFlag(ClientDatabaseConnection cdb, bool sent)
        {
            cdb.ExecuteNonQuery("UPDATE enterprise SET notification_sent_ind = @notification_sent_ind WHERE enterprise_id = @enterprise_id",
                new SmartParam("@notification_sent_ind", sent ? "Y" : "N"), new SmartParam("@enterprise_id", Id));
        }

        /// <summary>Stamps the enterprise's last connection with the current time; a failure is kept in LastErrorMessage.</summary>
        public void UpdateConnectionStats(ClientDatabaseConnection cdb)
        {
            try
            {
                LastErrorMessage = string.Empty;
                cdb.ExecuteNonQuery("UPDATE enterprise SET last_connect_timestamp = @now WHERE enterprise_id = @enterprise_id",
                    new SmartParam("@now", DateTime.Now), new SmartParam("@enterprise_id", Id));
            }
            catch (Exception ex)
            {
                LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
            }
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "ENTERPRISE_ID":
                    Id = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "ENTERPRISE_NAME":
                    Name = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "NOTIFICATION_SENT_IND":
                    NotificationSent = Convert.ToString(ExtractField(reader, index)) == "Y";
                    return true;
                case "CLIENT_SERVICE_VERSION":
                    ClientServiceVersion = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "PRIMARY_NOTIFICATION_EMAIL":
                    PrimaryNotificationEmail = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "SECONDARY_NOTIFICATION_EMAIL":
                    SecondaryNotificationEmail = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "COMM_SERVER_MACHINE_NAME":
                    CommServerMachineName = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "CLIENT_DB_VERSION":
                    ClientDBVersion = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "CLIENT_DB_NAME":
                    ClientDBName = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "CLIENT_IP_ADDRESS":
                    ClientIPAddress = Convert.ToString(ExtractField(reader, index));
                    return true;
                case "LAST_CONNECT_TIMESTAMP":
                    object last = ExtractField(reader, index);
                    LastPollTime = last == null ? (DateTime?)null : Convert.ToDateTime(last);
                    return true;
                default:
                    return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM enterprise WHERE enterprise_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO enterprise (enterprise_id, enterprise_name, primary_notification_email, secondary_notification_email, delete_ind) " +
                "VALUES (@Id, @Name, @primary_notification_email, @secondary_notification_email, @delete_ind)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE enterprise SET enterprise_name = @Name, primary_notification_email = @primary_notification_email, " +
                "secondary_notification_email = @secondary_notification_email, delete_ind = @delete_ind WHERE enterprise_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@primary_notification_email", PrimaryNotificationEmail ?? string.Empty));
            parms.Add(new SmartParam("@secondary_notification_email", SecondaryNotificationEmail ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>The enterprises of a client database of an id.</summary>
    [Serializable]
    public class GaldaRelEnterpriseCollection : NGWebArrayList<GaldaRelEnterprise>
    {
        public GaldaRelEnterpriseCollection()
        { }

        /// <summary>Every enterprise of the client database.</summary>
        public GaldaRelEnterpriseCollection(ClientDatabaseConnection cdb)
        {
            using (DBCommand cmd = cdb.CreateDBCommand("SELECT enterprise_id, enterprise_name, primary_notification_email, secondary_notification_email FROM enterprise ORDER BY enterprise_id"))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        public GaldaRelEnterpriseCollection(ClientDatabaseConnection cdb, string enterpriseId)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT enterprise_id, enterprise_name, client_service_version, primary_notification_email, secondary_notification_email FROM enterprise WHERE enterprise_id = @enterprise_id",
                new SmartParam("@enterprise_id", enterpriseId)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        /// <summary>The enterprise of a practice.</summary>
        public GaldaRelEnterpriseCollection(ClientDatabaseConnection cdb, GaldaRelPractice practice)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT * FROM enterprise WHERE enterprise_id IN (SELECT enterprise_id FROM practice WHERE practice_id = @practice_id)",
                new SmartParam("@practice_id", practice.Id)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        /// <summary>The enterprises of the practices of a system.</summary>
        public GaldaRelEnterpriseCollection(ClientDatabaseConnection cdb, GaldaRelSystem system)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT * FROM enterprise WHERE enterprise_id IN (SELECT enterprise_id FROM practice WHERE nx_system_id = @nx_system_id)",
                new SmartParam("@nx_system_id", system.Id)))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        /// <summary>The enterprises whose site has not connected for more than the minutes given and has not been told.</summary>
        public GaldaRelEnterpriseCollection(ClientDatabaseConnection cdb, int minutesInactive)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(
                "SELECT * FROM enterprise WHERE last_connect_timestamp < @inactive_since AND (notification_sent_ind = 'N' OR notification_sent_ind IS NULL)",
                new SmartParam("@inactive_since", DateTime.Now.AddMinutes(-minutesInactive))))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }
    }

    /// <summary>The site a message comes from: its addresses, environment and versions.</summary>
    [Serializable]
    public class GaldaRelSiteInfo
    {
        public GaldaRelSiteInfo()
        {
            InternalIPAddress = string.Empty;
            IPAddress = string.Empty;
            MachineName = string.Empty;
            DBName = string.Empty;
            Environment = string.Empty;
            DBVersion = string.Empty;
            ClientVersion = string.Empty;
        }

        /// <summary>A site known by its id, its database's version and its data source.</summary>
        public GaldaRelSiteInfo(string siteId, string dbVersion, string dbName)
            : this()
        {
            SiteId = siteId ?? string.Empty;
            DBVersion = dbVersion ?? string.Empty;
            DBName = dbName ?? string.Empty;
            MachineName = System.Environment.MachineName;
        }

        /// <summary>The site's id (the heartbeat's site GUID); not copied with the rest.</summary>
        public string SiteId { get; set; }

        public GaldaRelSiteInfo(GaldaRelSiteInfo src)
            : this()
        {
            if (src == null)
                return;
            InternalIPAddress = src.InternalIPAddress;
            IPAddress = src.IPAddress;
            MachineName = src.MachineName;
            DBName = src.DBName;
            Environment = src.Environment;
            DBVersion = src.DBVersion;
            ClientVersion = src.ClientVersion;
        }

        public string InternalIPAddress { get; set; }

        /// <summary>The address the site connects from.</summary>
        public string IPAddress { get; set; }

        public string MachineName { get; set; }

        /// <summary>The site's database.</summary>
        public string DBName { get; set; }

        public string Environment { get; set; }

        public string DBVersion { get; set; }

        public string ClientVersion { get; set; }
    }

    /// <summary>The system a heartbeat reports on (table portal_system, its id system_id).</summary>
    [Serializable]
    public partial class GaldaRelSystem : NGWebObject
    {
        public GaldaRelSystem()
        { }

        public GaldaRelSystem(GaldaRelSystem src)
            : base(src)
        { }

        public GaldaRelSystem(System.Data.IDataReader reader)
            : base(reader)
        { }

        /// <summary>The id the site gives its system.</summary>
        public string SystemId { get; set; }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM portal_system WHERE system_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO portal_system (system_id, name, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE portal_system SET name = @Name, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE system_id = @Id";
        }
    }
}
