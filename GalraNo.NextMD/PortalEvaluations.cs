using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Attributes
{
    /// <summary>Marks a property whose value is stored in a column of at most Length characters.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public sealed class MaxLengthAttribute : Attribute
    {
        public MaxLengthAttribute(int length)
        {
            Length = length;
        }

        public int Length { get; private set; }

        /// <summary>The length under the name the screens read.</summary>
        public int Value
        {
            get { return Length; }
        }
    }

    /// <summary>Marks a property whose column takes no null.</summary>
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field)]
    public sealed class ValueRequiredAttribute : Attribute
    {
    }
}

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>The status of an appointment request, stored as its number; the values are the positions
    /// of their names in the status text lists of the requests.</summary>
    public enum AppointmentStatuses
    {
        None = 0,
        Pending = 1,
        Booked = 2,
        Canceled = 3,
        AwaitingPracticeAction = 4,
        AwaitingPatientAction = 5,
        /// <summary>An imported evaluation request waiting to be scheduled.</summary>
        Standby = 6,
        // The statuses the portal screens name besides; no source gives their values, so they follow on.
        New = 7,
        Answered = 8,
        Approved = 9,
        Confirmed = 10,
        Honored = 11,
        Scheduled = 12,
        Replied = 13,
        PatientReplied = 14,
        PracticeReplied = 15,
        ReplyReceived = 16,
        PatientCanceled = 17,
        CancelledApptNotification = 18,
        // Requests the EMR work-flow grid lists together with the new ones; no source gives its value.
        Grouped = 19,
        Cancelled = Canceled
    }

    /// <summary>The priority of an appointment request, stored as its number (0 where none is set).</summary>
    public enum AppointmentPriorities
    {
        None = 0,
        Low = 1,
        Normal = 2,
        Standard = Normal,
        High = 3,
        // The priorities the screens name besides; no source gives their values, so they follow on.
        Urgent = 4,
        Critical = 5
    }
}

namespace GalraNo.GaldaRel.Communications
{
    using GalraNo.GaldaRel.Contracts;

    /// <summary>A node of a practice's routing tree for one kind of message (a row of nx_routing_rule).</summary>
    [Serializable]
    public partial class GaldaRelRoutingTreeNode : GaldaRelRoutingNode
    {
        public GaldaRelRoutingTreeNode()
        { }

        public GaldaRelRoutingTreeNode(IDataReader reader)
            : base(reader)
        { }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_routing_rule WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_routing_rule (row_id, name, parent_id, node_type, node_object_id, nx_practice_id, practice_id, description, message_category, is_realtime, " +
                "appointment_request_type, available_to_enrolled_patients, available_to_new_enrollment, instruction_text, no_reply, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @parent_id, @node_type, @node_object_id, @nx_practice_id, @practice_id, @description, @message_category, @is_realtime, " +
                "@appointment_request_type, @available_to_enrolled_patients, @available_to_new_enrollment, @instruction_text, @no_reply, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_routing_rule SET name = @Name, parent_id = @parent_id, node_type = @node_type, node_object_id = @node_object_id, nx_practice_id = @nx_practice_id, " +
                "practice_id = @practice_id, description = @description, message_category = @message_category, is_realtime = @is_realtime, appointment_request_type = @appointment_request_type, " +
                "available_to_enrolled_patients = @available_to_enrolled_patients, available_to_new_enrollment = @available_to_new_enrollment, instruction_text = @instruction_text, " +
                "no_reply = @no_reply, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }
    }

    /// <summary>The routing tree of a practice for one message category: its nodes, not deleted.</summary>
    [Serializable]
    public partial class GaldaRelRoutingTree : NGWebArrayList<GaldaRelRoutingTreeNode>
    {
        private const string SQL_SELECT = "SELECT * FROM nx_routing_rule WHERE nx_practice_id = @nx_practice_id AND message_category = @message_category AND delete_ind = 'N'";

        public GaldaRelRoutingTree()
        { }

        public GaldaRelRoutingTree(ClientDatabaseConnection cdb, string nxPracticeId, MessageCategories category)
            : base(cdb, SQL_SELECT, new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@message_category", (int)category))
        { }
    }

    /// <summary>An online identity of a practice (an online profile, row of nx_online_profile) that messages of a category are sent to.</summary>
    [Serializable]
    public partial class OnlineIdentity : GaldaRelRoutingNode
    {
        public OnlineIdentity()
        { }

        public OnlineIdentity(IDataReader reader)
            : base(reader)
        { }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_online_profile WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_online_profile (row_id, name, parent_id, node_type, node_object_id, nx_practice_id, practice_id, description, message_category, is_realtime, " +
                "appointment_request_type, available_to_enrolled_patients, available_to_new_enrollment, instruction_text, no_reply, msg_sub_category_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @parent_id, @node_type, @node_object_id, @nx_practice_id, @practice_id, @description, @message_category, @is_realtime, " +
                "@appointment_request_type, @available_to_enrolled_patients, @available_to_new_enrollment, @instruction_text, @no_reply, @msg_sub_category_id, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_online_profile SET name = @Name, parent_id = @parent_id, node_type = @node_type, node_object_id = @node_object_id, nx_practice_id = @nx_practice_id, " +
                "practice_id = @practice_id, description = @description, message_category = @message_category, is_realtime = @is_realtime, appointment_request_type = @appointment_request_type, " +
                "available_to_enrolled_patients = @available_to_enrolled_patients, available_to_new_enrollment = @available_to_new_enrollment, instruction_text = @instruction_text, " +
                "no_reply = @no_reply, msg_sub_category_id = @msg_sub_category_id, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@msg_sub_category_id", MsgSubCategoryId ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>The online identities of a practice for one message category, not deleted.</summary>
    [Serializable]
    public partial class OnlineIdentitiesCollection : NGWebArrayList<OnlineIdentity>
    {
        private const string SQL_SELECT = "SELECT * FROM nx_online_profile WHERE nx_practice_id = @nx_practice_id AND message_category = @message_category AND delete_ind = 'N'";

        public OnlineIdentitiesCollection()
        { }

        public OnlineIdentitiesCollection(ClientDatabaseConnection cdb, MessageCategories category, string nxPracticeId)
            : base(cdb, SQL_SELECT, new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@message_category", (int)category))
        { }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>A person of the EHR (table person), as the portal reads it by its id.</summary>
    [Serializable]
    public class EmrPerson : NGWebObject
    {
        public EmrPerson()
        {
            LastName = FirstName = MiddleName = PersonNumber = string.Empty;
        }

        public EmrPerson(IDataReader reader)
            : base(reader)
        { }

        /// <summary>The practice-management account the person is the guarantor of at the practice (table accounts); empty where none.</summary>
        public string GetEPMAccout(ClientDatabaseConnection cdb, string practiceId)
        {
            using (IDataReader reader = cdb.Query("SELECT acct_id FROM accounts WHERE guar_id = @guar_id AND practice_id = @practice_id",
                CommandBehavior.Default, new SmartParam("@guar_id", Id), new SmartParam("@practice_id", practiceId ?? string.Empty)))
            {
                return reader.Read() && !reader.IsDBNull(0) ? Convert.ToString(reader.GetValue(0)) : string.Empty;
            }
        }

        public string LastName { get; set; }

        public string FirstName { get; set; }

        public string MiddleName { get; set; }

        public string PersonNumber { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            string val = Convert.ToString(ExtractField(reader, index));
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "PERSON_ID": Id = val; return true;
                case "LAST_NAME": LastName = val; return true;
                case "FIRST_NAME": FirstName = val; return true;
                case "MIDDLE_NAME": MiddleName = val; return true;
                case "PERSON_NBR": PersonNumber = val.Trim(); return true;
                default: return base.SetValue(index, ref reader);
            }
        }
    }

    /// <summary>The EHR persons of an id (none or one).</summary>
    [Serializable]
    public class EmrPersonCollection : NGWebArrayList<EmrPerson>
    {
        private const string SQL_SELECT = "SELECT person_id, last_name, first_name, middle_name, person_nbr FROM person WHERE person_id = @person_id";

        public EmrPersonCollection()
        { }

        public EmrPersonCollection(ClientDatabaseConnection cdb, string personId)
            : base(cdb, SQL_SELECT, new SmartParam("@person_id", personId))
        { }
    }
}
