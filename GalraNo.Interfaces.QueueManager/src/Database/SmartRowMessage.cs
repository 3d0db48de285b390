/*
 * Presents one queue database row as an IMessageRow by mapping each property to a named column of
 * the wrapped SmartRow. Getters read the column each time, and setters replace it with a new
 * SmartValue, so changes are made on the row itself and nothing is saved here. Message bodies
 * (internal and external messages, both responses and the modified IREM) are written as ASCII
 * bytes but read back as strings. State is stored as its enum name, and id columns are read as
 * GUIDs. EncounterDate is the one property not backed by a column.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Core;
using System;
using System.Text;

namespace GalraNo.Interfaces.QueueManager.Database
{
    public class SmartRowMessage : IMessageRow
    {
        /// <summary>
        /// Every column-backed property reads and writes through this row, so a column name here
        /// must match the query that produced it.
        /// </summary>
        private SmartRow row;

        public SmartRowMessage(SmartRow row)
        {
            this.row = row;
        }

        public string QueueId
        {
            get { return row["queue_id"].GetString(); }
            // String setters wrap the value as given, so null is passed straight into the
            // SmartValue.
            set { row["queue_id"] = new SmartValue(value); }
        }

        public string PracticeID
        {
            get { return row["practice_id"].GetString(); }
            set { row["practice_id"] = new SmartValue(value); }
        }

        public string EnterpriseID
        {
            get { return row["enterprise_id"].GetString(); }
            set { row["enterprise_id"] = new SmartValue(value); }
        }

        public string AgentName
        {
            get { return row["agent_name"].GetString(); }
            set { row["agent_name"] = new SmartValue(value); }
        }

        public string AgentType
        {
            get { return row["agent_type"].GetString(); }
            set { row["agent_type"] = new SmartValue(value); }
        }

        public QueueEntryState.State State
        {
            // MessageStateHelper turns the stored text back into a State. The setter writes the
            // enum's ToString name, so both sides depend on the same spelling.
            get { return MessageStateHelper.GetStateFromString(row["state"].GetString()); }
            set { row["state"] = new SmartValue(value.ToString()); }
        }

        public string Type
        {
            get { return row["type"].GetString(); }
            set { row["type"] = new SmartValue(value); }
        }

        public string OriginalIREM
        {
            get { return row["internal_msg"].GetString(); }
            // Encoding.ASCII turns each non-ASCII character into '?', so "é" is stored as "?". A
            // null value makes GetBytes throw ArgumentNullException, unlike the plain string
            // setters.
            set { row["internal_msg"] = new SmartValue(Encoding.ASCII.GetBytes(value)); }
        }

        public string ExternalMessage
        {
            get { return row["external_msg"].GetString(); }
            set { row["external_msg"] = new SmartValue(Encoding.ASCII.GetBytes(value)); }
        }

        public string InternalRsp
        {
            get { return row["internal_rsp"].GetString(); }
            set { row["internal_rsp"] = new SmartValue(Encoding.ASCII.GetBytes(value)); }
        }

        public string ExternalRsp
        {
            get { return row["external_rsp"].GetString(); }
            set { row["external_rsp"] = new SmartValue(Encoding.ASCII.GetBytes(value)); }
        }

        public string Comments
        {
            get { return row["comments"].GetString(); }
            set { row["comments"] = new SmartValue(value); }
        }

        public Guid PersonId
        {
            // GUID columns use GetSysGuid on read and a Guid SmartValue on write.
            get { return row["person_id"].GetSysGuid(); }
            set { row["person_id"] = new SmartValue(value); }
        }

        public Guid EncounterID
        {
            get { return row["enc_id"].GetSysGuid(); }
            set { row["enc_id"] = new SmartValue(value); }
        }

        public Guid ClinicalID
        {
            get { return row["clinical_id"].GetSysGuid(); }
            set { row["clinical_id"] = new SmartValue(value); }
        }

        public string MasterFileID
        {
            get { return row["master_file_id"].GetString(); }
            set { row["master_file_id"] = new SmartValue(value); }
        }

        public string Parameters
        {
            get { return row["parameters"].GetString(); }
            set { row["parameters"] = new SmartValue(value); }
        }

        public string ModifiedIREM
        {
            get { return row["modified_internal_msg"].GetString(); }
            // Written as ASCII bytes like the other message bodies, with the same '?' replacement
            // and null behavior.
            set { row["modified_internal_msg"] = new SmartValue(Encoding.ASCII.GetBytes(value)); }
        }

        public string ExternalPersonID
        {
            get { return row["external_person_id"].GetString(); }
            set { row["external_person_id"] = new SmartValue(value); }
        }

        public string LastName
        {
            get { return row["last_name"].GetString(); }
            set { row["last_name"] = new SmartValue(value); }
        }

        public string FirstName
        {
            get { return row["first_name"].GetString(); }
            set { row["first_name"] = new SmartValue(value); }
        }

        public string DateOfBirth
        {
            get { return row["date_of_birth"].GetString(); }
            set { row["date_of_birth"] = new SmartValue(value); }
        }

        /// <summary>
        /// Not backed by any column: the value lives only on this object and never reaches the row.
        /// </summary>
        public DateTime EncounterDate { get; set; }

        public Guid ProviderID
        {
            get { return row["provider_id"].GetSysGuid(); }
            set { row["provider_id"] = new SmartValue(value); }
        }

        public Guid LocationID
        {
            get { return row["location_id"].GetSysGuid(); }
            set { row["location_id"] = new SmartValue(value); }
        }

        public Guid OrderNumber
        {
            // OrderNumber is stored as a GUID, while UfoNumber and FillerOrderNumber below are
            // plain strings.
            get { return row["order_num"].GetSysGuid(); }
            set { row["order_num"] = new SmartValue(value); }
        }

        public string UfoNumber
        {
            get { return row["ufo_num"].GetString(); }
            set { row["ufo_num"] = new SmartValue(value); }
        }

        public string FillerOrderNumber
        {
            get { return row["filler_order_num"].GetString(); }
            set { row["filler_order_num"] = new SmartValue(value); }
        }

        public string SSN_ID
        {
            // Read and written as text with no format checks.
            get { return row["ssn_id"].GetString(); }
            set { row["ssn_id"] = new SmartValue(value); }
        }

        public string Activity
        {
            get { return row["activity"].GetString(); }
            set { row["activity"] = new SmartValue(value); }
        }
    }
}
