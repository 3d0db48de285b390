using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Common.Data;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Audit.Client
{
    /// <summary>
    /// One audit log: who is acting (SetContext), which database it writes to (LoadSettings; until then
    /// the process instance's database) and its events by category. Each event is one audit_event row
    /// and one audit_data_trail row per data trail item, written in one transaction.
    /// </summary>
    public class AuditContext
    {
        private readonly object m_Lock = new object();
        private InstanceMgr m_Database;
        private string m_ProductId;
        private string m_EnterpriseId;
        private string m_PracticeId;
        private int m_UserId;
        private string m_UserName;

        internal AuditContext(string name)
        {
            Name = name;
            Status = AuditStatus.NotInitialized;
            StatusMessage = "The audit log has not been initialized.";
            Account = new AccountEvents(this);
            ApplicationAccess = new ApplicationAccessEvents(this);
            Chart = new ChartEvents(this);
            ChartSummary = new ChartSummaryEvents(this);
            Encounter = new EncounterEvents(this);
            Ics = new IcsEvents(this);
            InterfaceHoldingTank = new InterfaceHoldingTankEvents(this);
            Order = new OrderEvents(this);
            Paq = new PaqEvents(this);
            PatientEducation = new PatientEducationEvents(this);
            Person = new PersonEvents(this);
            Security = new SecurityEvents(this);
            SystemAudit = new SystemAuditEvents(this);
            Template = new TemplateEvents(this);
        }

        public string Name { get; private set; }

        public AccountEvents Account { get; private set; }

        public ApplicationAccessEvents ApplicationAccess { get; private set; }

        public ChartEvents Chart { get; private set; }

        public ChartSummaryEvents ChartSummary { get; private set; }

        public EncounterEvents Encounter { get; private set; }

        public IcsEvents Ics { get; private set; }

        public InterfaceHoldingTankEvents InterfaceHoldingTank { get; private set; }

        public OrderEvents Order { get; private set; }

        public PaqEvents Paq { get; private set; }

        public PatientEducationEvents PatientEducation { get; private set; }

        public PersonEvents Person { get; private set; }

        public SecurityEvents Security { get; private set; }

        public SystemAuditEvents SystemAudit { get; private set; }

        public TemplateEvents Template { get; private set; }

        internal AuditStatus Status { get; private set; }

        internal string StatusMessage { get; private set; }

        /// <summary>The product, enterprise, practice and user that later events are recorded under.</summary>
        internal void SetContext(string productId, string enterpriseId, string practiceId, int userId, string userName)
        {
            lock (m_Lock)
            {
                m_ProductId = productId;
                m_EnterpriseId = enterpriseId;
                m_PracticeId = practiceId;
                m_UserId = userId;
                m_UserName = userName;
            }
        }

        /// <summary>
        /// Points the context at the audit database that <paramref name="open"/> connects to, and checks
        /// that its audit table can be read. The outcome is kept in Status and StatusMessage; a database
        /// that cannot be reached raises nothing here (events then fail when they are written).
        /// </summary>
        internal void LoadSettings(Func<InstanceMgr, DatabaseClient> open)
        {
            var instance = new InstanceMgr("GalraNo.Audit.Client:" + Name);
            try
            {
                using (DatabaseClient db = open(instance))
                    db.ExecuteScalar("SELECT COUNT(*) FROM audit_event WHERE 1 = 0");
                lock (m_Lock)
                {
                    m_Database = instance;
                    Status = AuditStatus.LibraryInitializedSuccessfully;
                    StatusMessage = "The audit log is connected.";
                }
            }
            catch (SmartDBException ex)
            {
                lock (m_Lock)
                {
                    m_Database = instance;
                    Status = AuditStatus.InitializationFailed;
                    StatusMessage = "The audit log could not be reached; events will not be audited until it can be. " + ex.Message;
                }
            }
        }

        /// <summary>A new entry of this context: its id, time and the acting product, enterprise, practice and user.</summary>
        internal AuditEvent NewEvent(string category, string eventName, Guid? personId, string personName, DataTrail[] dataTrail, object[] details)
        {
            var ev = new AuditEvent
            {
                EventId = Guid.NewGuid(),
                EventTime = DateTime.Now,
                Category = category,
                EventName = eventName,
                PersonId = personId,
                PersonName = personName,
                DataTrail = dataTrail ?? new DataTrail[0],
                Details = FormatDetails(details)
            };
            lock (m_Lock)
            {
                ev.ProductId = m_ProductId;
                ev.EnterpriseId = m_EnterpriseId;
                ev.PracticeId = m_PracticeId;
                ev.UserId = m_UserId;
                ev.UserName = m_UserName;
            }
            return ev;
        }

        /// <summary>Writes the entry and its data trail; a database error is raised as SmartDBException.</summary>
        internal void Write(AuditEvent ev)
        {
            InstanceMgr database;
            lock (m_Lock)
                database = m_Database;
            using (DatabaseClient db = database == null ? new DatabaseClient() : new DatabaseClient(database))
            {
                db.BeginSmartTransaction();
                db.ExecuteNonQuery(
                    "INSERT INTO audit_event (event_id, event_time, product_id, enterprise_id, practice_id, user_id, user_name, category, event_name, person_id, person_name, details) " +
                    "VALUES (@event_id, @event_time, @product_id, @enterprise_id, @practice_id, @user_id, @user_name, @category, @event_name, @person_id, @person_name, @details)",
                    new SmartParam("@event_id", ev.EventId),
                    new SmartParam("@event_time", ev.EventTime),
                    new SmartParam("@product_id", ev.ProductId),
                    new SmartParam("@enterprise_id", ev.EnterpriseId),
                    new SmartParam("@practice_id", ev.PracticeId),
                    new SmartParam("@user_id", ev.UserId),
                    new SmartParam("@user_name", ev.UserName),
                    new SmartParam("@category", ev.Category),
                    new SmartParam("@event_name", ev.EventName),
                    new SmartParam("@person_id", ev.PersonId, DBCommand.DbDataTypes.Guid),
                    new SmartParam("@person_name", ev.PersonName),
                    new SmartParam("@details", ev.Details));
                for (int i = 0; i < ev.DataTrail.Length; i++)
                {
                    DataTrail trail = ev.DataTrail[i];
                    if (trail == null)
                        continue;
                    db.ExecuteNonQuery(
                        "INSERT INTO audit_data_trail (event_id, seq_no, location, field, old_value, new_value, description) " +
                        "VALUES (@event_id, @seq_no, @location, @field, @old_value, @new_value, @description)",
                        new SmartParam("@event_id", ev.EventId),
                        new SmartParam("@seq_no", i + 1),
                        new SmartParam("@location", trail.Location),
                        new SmartParam("@field", trail.Field),
                        new SmartParam("@old_value", trail.OldValue),
                        new SmartParam("@new_value", trail.NewValue),
                        new SmartParam("@description", trail.Description));
                }
                db.CommitSmartTransaction();
            }
        }

        /// <summary>Name/value pairs as "Name: value" lines (dates invariant, enums by name).</summary>
        private static string FormatDetails(object[] details)
        {
            if (details == null || details.Length == 0)
                return null;
            var sb = new StringBuilder();
            for (int i = 0; i + 1 < details.Length; i += 2)
            {
                if (sb.Length > 0)
                    sb.Append('\n');
                sb.Append(details[i]).Append(": ").Append(Convert.ToString(details[i + 1], CultureInfo.InvariantCulture));
            }
            return sb.ToString();
        }
    }
}
