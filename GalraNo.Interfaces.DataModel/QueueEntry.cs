using System;
using GalraNo.Data;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.DataModel
{
    /// <summary>One message waiting in the interface queue (intrf_queue) for the agent it names.</summary>
    public class QueueEntry : RowCommon, IQueueEntry
    {
        public QueueEntry(SmartRow row, AgentInfo agentInfo)
            : base(agentInfo, row)
        {
        }

        /// <summary>An entry of a row its collection has loaded.</summary>
        public QueueEntry(AgentInfo agentInfo, QueueEntryCollection collection, SmartRow row)
            : base(agentInfo, row)
        {
            ParentCollection = collection;
        }

        public Guid QueueID { get { return innerDR["queue_id"].GetSysGuid(); } set { SetProperty(innerDR, "queue_id", value); } }
        public Guid EncounterID { get { return innerDR["enc_id"].GetSysGuid(); } set { SetProperty(innerDR, "enc_id", value); } }
        public string EnterpriseID { get { return innerDR["enterprise_id"].GetString(); } set { SetProperty(innerDR, "enterprise_id", value); } }
        public string PracticeID { get { return innerDR["practice_id"].GetString(); } set { SetProperty(innerDR, "practice_id", value); } }
        public Guid PersonID { get { return innerDR["person_id"].GetSysGuid(); } set { SetProperty(innerDR, "person_id", value); } }
        public string LastName { get { return innerDR["last_name"].GetString(); } set { SetProperty(innerDR, "last_name", value); } }
        public string FirstName { get { return innerDR["first_name"].GetString(); } set { SetProperty(innerDR, "first_name", value); } }
        public string DateOfBirth { get { return innerDR["date_of_birth"].GetString(); } set { SetProperty(innerDR, "date_of_birth", value); } }
        public string SSN_ID { get { return innerDR["ssn"].GetString(); } set { SetProperty(innerDR, "ssn", value); } }
        public string ExternalPersonID { get { return innerDR["external_person_id"].GetString(); } set { SetProperty(innerDR, "external_person_id", value); } }
        public Guid ProviderID { get { return innerDR["provider_id"].GetSysGuid(); } set { SetProperty(innerDR, "provider_id", value); } }
        public Guid LocationID { get { return innerDR["location_id"].GetSysGuid(); } set { SetProperty(innerDR, "location_id", value); } }
        public DateTime EncounterDate { get { return innerDR["encounter_date"].GetDateTime(); } set { SetProperty(innerDR, "encounter_date", value); } }
        public string Comments { get { return innerDR["comments"].GetString(); } set { SetProperty(innerDR, "comments", value); } }
        public string AgentName { get { return innerDR["agent_name"].GetString(); } set { SetProperty(innerDR, "agent_name", value); } }
        public string AgentType { get { return innerDR["agent_type"].GetString(); } set { SetProperty(innerDR, "agent_type", value); } }
        public string Type { get { return innerDR["type"].GetString(); } set { SetProperty(innerDR, "type", value); } }
        public string State { get { return innerDR["state"].GetString(); } set { SetProperty(innerDR, "state", value); } }
        public string InternalMsg { get { return innerDR["internal_msg"].GetString(); } set { SetProperty(innerDR, "internal_msg", value); } }
        // The request parameters and the recipient's enterprise of a document request; no source names their
        // columns, which are named here after the properties.
        public string Parameters { get { return innerDR["parameters"].GetString(); } set { SetProperty(innerDR, "parameters", value); } }
        public string RecepEnterpriceId { get { return innerDR["recipient_enterprise_id"].GetString(); } set { SetProperty(innerDR, "recipient_enterprise_id", value); } }
        public DateTime CreateTimeStamp { get { return innerDR["create_timestamp"].GetDateTime(); } set { SetProperty(innerDR, "create_timestamp", value); } }
        public DateTime ModifyTimeStamp { get { return innerDR["modify_timestamp"].GetDateTime(); } set { SetProperty(innerDR, "modify_timestamp", value); } }
        public Guid ClinicalID { get { return innerDR["clinical_id"].GetSysGuid(); } set { SetProperty(innerDR, "clinical_id", value); } }
        public string ExternalMsg { get { return innerDR["external_msg"].GetString(); } set { SetProperty(innerDR, "external_msg", value); } }
        public string Activity { get { return innerDR["activity"].GetString(); } set { SetProperty(innerDR, "activity", value); } }

        /// <summary>The collection the entry was added to (its Commit writes the entry).</summary>
        public QueueEntryCollection ParentCollection { get; internal set; }
    }

    /// <summary>New entries of the interface queue, written to intrf_queue by Commit.</summary>
    public class QueueEntryCollection : CollectionBase<QueueEntry>
    {
        private readonly SmartDataTable queueDT;

        public QueueEntryCollection(AgentInfo agentInfo)
            : base(agentInfo)
        {
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                queueDT = new SmartDataTable("SELECT * FROM intrf_queue WHERE 1=2", db, false);
            }
        }

        /// <summary>A new entry with its own queue id, not yet in the collection.</summary>
        public override QueueEntry New()
        {
            SmartRow row = queueDT.NewRow();
            row["queue_id"] = new SmartValue(Guid.NewGuid());
            return new QueueEntry(row, agentInfo);
        }

        public override void AddToCollection(QueueEntry entry)
        {
            entry.ParentCollection = this;
            queueDT.Add(entry.InnerRow);
            Add(entry);
        }

        protected override void Update(DatabaseClient db)
        {
            queueDT.DatabaseClient = db;
            queueDT.Update();
        }
    }
}
