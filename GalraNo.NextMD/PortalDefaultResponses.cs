using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>The screen a default response is offered on, stored as its number.</summary>
    public enum DefaultResponseCategory
    {
        None = 0,
        Standard = 1,
        MedicationRenewal = 2,
        PatientComment = 3,
        AppointmentComment = 4,
        ProgressNote = 5,
        CommentOfForm = 6,
        Workflow = 7,
        Messages = 8,
        MESSAGE_CENTER = 9,
        // The notes of the message form; no source gives its value: only uniqueness matters.
        enNotes = 10
    }

    /// <summary>
    /// A ready-made reply text of a practice or of one of its users (table nx_practice_default_response),
    /// filed under a screen's category and a sub-category the user names.
    /// </summary>
    [Serializable]
    public partial class GaldaRelPracticeDefaultResponse : GaldaRelPracticeWebText
    {
        /// <summary>The sub-category of the general responses, listed first.</summary>
        public const string GeneralSubCategory = "General";

        public GaldaRelPracticeDefaultResponse()
        {
            OwnerId = SubCategory = string.Empty;
        }

        public GaldaRelPracticeDefaultResponse(DefaultResponseCategory category, string name, string ownerId)
            : this()
        {
            Category = category;
            Name = name;
            OwnerId = ownerId ?? string.Empty;
        }

        public GaldaRelPracticeDefaultResponse(IDataReader reader)
            : base(reader)
        { }

        public DefaultResponseCategory Category { get; set; }

        /// <summary>The practice or user the response belongs to.</summary>
        public string OwnerId { get; set; }

        public string SubCategory { get; set; }

        /// <summary>Set on the row that only keeps a sub-category in being; it is no response of its own.</summary>
        public bool IsSubcategoryResponse { get; set; }

        /// <summary>True where the response is filed under the general sub-category.</summary>
        public bool IsGeneralSubcategoryResponse
        {
            get { return string.Compare((SubCategory ?? string.Empty).Trim(), GeneralSubCategory, StringComparison.OrdinalIgnoreCase) == 0; }
        }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NAME": Name = Convert.ToString(val); return true;
                case "CATEGORY": Category = (DefaultResponseCategory)Convert.ToInt32(val ?? 0); return true;
                case "OWNER_ID": OwnerId = Convert.ToString(val); return true;
                case "SUB_CATEGORY": SubCategory = Convert.ToString(val); return true;
                case "IS_SUBCATEGORY": IsSubcategoryResponse = Convert.ToString(val) == "Y"; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_practice_default_response WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_practice_default_response (row_id, nx_practice_id, owner_id, category, sub_category, name, text_value, is_subcategory, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @nx_practice_id, @owner_id, @category, @sub_category, @Name, @text_value, @is_subcategory, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_practice_default_response SET nx_practice_id = @nx_practice_id, owner_id = @owner_id, category = @category, sub_category = @sub_category, " +
                "name = @Name, text_value = @text_value, is_subcategory = @is_subcategory, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeId));
            parms.Add(new SmartParam("@owner_id", OwnerId));
            parms.Add(new SmartParam("@category", (int)Category));
            parms.Add(new SmartParam("@sub_category", SubCategory ?? string.Empty));
            parms.Add(new SmartParam("@text_value", Value ?? string.Empty));
            parms.Add(new SmartParam("@is_subcategory", IsSubcategoryResponse ? "Y" : "N"));
            return parms.ToArray();
        }
    }

    /// <summary>
    /// The default responses of a practice: those the practice owns, and with an owner also the owner's,
    /// of every category or of one.
    /// </summary>
    [Serializable]
    public partial class GaldaRelPracticeDefaultResponseCollection : NGWebArrayList<GaldaRelPracticeDefaultResponse>
    {
        private const string SQL_SELECT = "SELECT * FROM nx_practice_default_response WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N' AND (owner_id = @practice_owner OR owner_id = @owner_id)";

        public GaldaRelPracticeDefaultResponseCollection()
        { }

        public GaldaRelPracticeDefaultResponseCollection(ClientDatabaseConnection cdb, NGWebObject practice)
            : this(cdb, practice, practice)
        { }

        public GaldaRelPracticeDefaultResponseCollection(ClientDatabaseConnection cdb, NGWebObject practice, NGWebObject owner)
            : base(cdb, SQL_SELECT + " ORDER BY sub_category, name", new SmartParam("@nx_practice_id", practice.Id),
                new SmartParam("@practice_owner", practice.Id), new SmartParam("@owner_id", owner.Id))
        {
            NxPracticeId = practice.Id;
        }

        public GaldaRelPracticeDefaultResponseCollection(ClientDatabaseConnection cdb, NGWebObject practice, NGWebObject owner, DefaultResponseCategory category)
            : base(cdb, SQL_SELECT + " AND category = @category ORDER BY sub_category, name", new SmartParam("@nx_practice_id", practice.Id),
                new SmartParam("@practice_owner", practice.Id), new SmartParam("@owner_id", owner.Id), new SmartParam("@category", (int)category))
        {
            NxPracticeId = practice.Id;
        }

        /// <summary>The practice the responses were loaded for; a new response is saved under it.</summary>
        public string NxPracticeId { get; set; }

        /// <summary>The sub-categories of an owner's responses, each once, in the order found.</summary>
        public string[] SubCategories(string ownerId)
        {
            return SubCategories(ownerId, StringComparer.Ordinal);
        }

        /// <summary>As SubCategories, names that differ in case only counted once.</summary>
        public string[] SubCategoriesIgnoreCase(string ownerId)
        {
            return SubCategories(ownerId, StringComparer.OrdinalIgnoreCase);
        }

        private string[] SubCategories(string ownerId, StringComparer comparer)
        {
            List<string> found = new List<string>();
            HashSet<string> seen = new HashSet<string>(comparer);
            foreach (GaldaRelPracticeDefaultResponse resp in this)
            {
                if (resp.OwnerId != ownerId || resp.IsDeleted)
                    continue;
                string sub = (resp.SubCategory ?? string.Empty).Trim();
                if (sub.Length > 0 && seen.Add(sub))
                    found.Add(sub);
            }
            return found.ToArray();
        }

        /// <summary>An owner's responses of one sub-category (an empty name: those without one).</summary>
        public GaldaRelPracticeDefaultResponse[] SelectBySubCategory(string subCategory, string ownerId)
        {
            string wanted = (subCategory ?? string.Empty).Trim();
            return FindAll(r => r.OwnerId == ownerId && !r.IsDeleted && (r.SubCategory ?? string.Empty).Trim() == wanted).ToArray();
        }

        /// <summary>Saves every response (deleted ones keep their flag) for the user; false where one failed.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool ok = true;
            foreach (GaldaRelPracticeDefaultResponse resp in this)
            {
                if (string.IsNullOrEmpty(resp.NxPracticeId))
                    resp.NxPracticeId = NxPracticeId;
                if (!resp.Save(cdb, currentUser))
                {
                    LastErrorMessage = resp.LastErrorMessage;
                    ok = false;
                }
            }
            return ok;
        }
    }

    /// <summary>The default responses of one category, as the practice screen lists them.</summary>
    [Serializable]
    public class GaldaRelPracticeDefaultResponseCategory : NGWebObject
    {
        public GaldaRelPracticeDefaultResponseCategory()
        {
            Name = string.Empty;
            Responses = new GaldaRelPracticeDefaultResponseCollection();
        }

        public DefaultResponseCategory Category { get; set; }

        public GaldaRelPracticeDefaultResponseCollection Responses { get; set; }
    }

    [Serializable]
    public class GaldaRelPracticeDefaultResponseCategoryCollection : List<GaldaRelPracticeDefaultResponseCategory>
    {
        /// <summary>The category of that kind (the practice screen adds a response to it); null where there is none.</summary>
        public GaldaRelPracticeDefaultResponseCategory this[DefaultResponseCategory category]
        {
            get { return Find(c => c.Category == category); }
        }
    }
}
