using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Communications
{
    /// <summary>
    /// A sub-category a practice files the messages of one category under (table nx_msg_sub_category),
    /// e.g. the kinds of appointment a patient may ask for; its online identities route them.
    /// </summary>
    [Serializable]
    public class MsgSubCategory : NGWebObject, ICloneable
    {
        public MsgSubCategory()
        {
            NxPracticeId = Description = string.Empty;
        }

        public MsgSubCategory(IDataReader reader)
            : base(reader)
        { }

        public MessageCategories Category { get; set; }

        public string NxPracticeId { get; set; }

        public string Description { get; set; }

        /// <summary>A copy under a new id, not yet saved.</summary>
        public object Clone()
        {
            MsgSubCategory copy = (MsgSubCategory)MemberwiseClone();
            copy.Id = Guid.NewGuid().ToString().ToUpper();
            copy.IsDirty = true;
            return copy;
        }

        public override string ToString()
        {
            return Name;
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NAME": Name = Convert.ToString(val); return true;
                case "MESSAGE_CATEGORY": Category = (MessageCategories)Convert.ToInt32(val ?? 0); return true;
                case "NX_PRACTICE_ID": NxPracticeId = Convert.ToString(val); return true;
                case "DESCRIPTION": Description = Convert.ToString(val); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_msg_sub_category WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_msg_sub_category (row_id, nx_practice_id, message_category, name, description, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @message_category, @Name, @description, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_msg_sub_category SET nx_practice_id = @nx_practice_id, message_category = @message_category, name = @Name, description = @description, " +
                "delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@message_category", (int)Category));
            parms.Add(new SmartParam("@description", Description ?? string.Empty));
            return parms.ToArray();
        }
    }

    /// <summary>The sub-categories of a practice for one message category, deleted ones included (the screens offer to undelete them).</summary>
    [Serializable]
    public partial class MsgSubCategoriesCollection : NGWebArrayList<MsgSubCategory>
    {
        private const string SQL_SELECT = "SELECT * FROM nx_msg_sub_category WHERE nx_practice_id = @nx_practice_id AND message_category = @message_category ORDER BY name";

        public MsgSubCategoriesCollection()
        { }

        public MsgSubCategoriesCollection(ClientDatabaseConnection cdb, MessageCategories category, string nxPracticeId)
            : base(cdb, SQL_SELECT, new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@message_category", (int)category))
        { }
    }
}
