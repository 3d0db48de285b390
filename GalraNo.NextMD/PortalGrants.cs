using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Guardian
{
    /// <summary>
    /// Access one portal account (the grantor, EntityID) gives another person (PersonID) to one part
    /// of its record (the securable) at a practice (table nx_grant).
    /// </summary>
    [Serializable]
    public partial class NGWebGrant : NGWebObject
    {
        /// <summary>How far the access goes (stored as the number).</summary>
        public enum AccessLevelType
        {
            None = 0,
            View = 1,
            Full = 2
        }

        /// <summary>Where the grant stands (stored as the number).</summary>
        public enum StatusType
        {
            Normal = 0,
            Pending = 1,
            Locked = 2,
            // The states the lock and unlock handlers (138) set: no source gives their numbers, only
            // uniqueness matters, so they take the next ones.
            Blacklisted = 3,
            DENIED = 4,
            Revoked = 5
        }

        /// <summary>What kind of entity the grantor is.</summary>
        public enum EntityTypeEnum
        {
            Patient = 0,
            Proxy,
            Practice,
            /// <summary>A grantor that is another person (a guardian or proxy).</summary>
            ngWebPerson
        }

        /// <summary>The kind of the grantor (a patient for the grants of an account to its person).</summary>
        public EntityTypeEnum EntityType { get; set; }

        public NGWebGrant()
        {
            EntityID = PersonID = SecurableID = NxPracticeID = Data = Notes = string.Empty;
        }

        public NGWebGrant(IDataReader reader)
            : base(reader)
        { }

        public NGWebGrant(string entityId, string personId, string securableId, string nxPracticeId, string data,
            AccessLevelType accessLevel, DateTime? expirationDate, string notes, StatusType status)
            : this()
        {
            EntityID = entityId;
            PersonID = personId;
            SecurableID = securableId;
            NxPracticeID = nxPracticeId;
            Data = data ?? string.Empty;
            AccessLevel = accessLevel;
            ExpirationDate = expirationDate;
            Notes = notes ?? string.Empty;
            Status = status;
        }

        /// <summary>The grantor.</summary>
        public string EntityID { get; set; }

        /// <summary>The person given the access.</summary>
        public string PersonID { get; set; }

        public string SecurableID { get; set; }

        public string NxPracticeID { get; set; }

        public string Data { get; set; }

        public string Notes { get; set; }

        public AccessLevelType AccessLevel { get; set; }

        /// <summary>Null where the access does not run out.</summary>
        public DateTime? ExpirationDate { get; set; }

        public StatusType Status { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "ENTITY_ID": EntityID = Convert.ToString(val); return true;
                case "PERSON_ID": PersonID = Convert.ToString(val); return true;
                case "SECURABLE_ID": SecurableID = Convert.ToString(val); return true;
                case "NX_PRACTICE_ID": NxPracticeID = Convert.ToString(val); return true;
                case "GRANT_DATA": Data = Convert.ToString(val); return true;
                case "NOTES": Notes = Convert.ToString(val); return true;
                case "ACCESS_LEVEL": AccessLevel = (AccessLevelType)Convert.ToInt32(val ?? 0); return true;
                case "EXPIRATION_DATE": ExpirationDate = val == null ? (DateTime?)null : Convert.ToDateTime(val); return true;
                case "STATUS": Status = (StatusType)Convert.ToInt32(val ?? 0); return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_grant WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_grant (row_id, entity_id, person_id, securable_id, nx_practice_id, grant_data, notes, access_level, expiration_date, status, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @entity_id, @person_id, @securable_id, @nx_practice_id, @grant_data, @notes, @access_level, @expiration_date, @status, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_grant SET entity_id = @entity_id, person_id = @person_id, securable_id = @securable_id, nx_practice_id = @nx_practice_id, grant_data = @grant_data, " +
                "notes = @notes, access_level = @access_level, expiration_date = @expiration_date, status = @status, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@entity_id", EntityID));
            parms.Add(new SmartParam("@person_id", PersonID));
            parms.Add(new SmartParam("@securable_id", SecurableID));
            parms.Add(new SmartParam("@nx_practice_id", NxPracticeID));
            parms.Add(new SmartParam("@grant_data", Data ?? string.Empty));
            parms.Add(new SmartParam("@notes", Notes ?? string.Empty));
            parms.Add(new SmartParam("@access_level", (int)AccessLevel));
            parms.Add(ExpirationDate.HasValue ? new SmartParam("@expiration_date", ExpirationDate.Value) : new SmartParam("@expiration_date", DBNull.Value));
            parms.Add(new SmartParam("@status", (int)Status));
            return parms.ToArray();
        }
    }

    /// <summary>The grants of a practice between a grantor and a person.</summary>
    [Serializable]
    public class NGWebGrantsCollection : NGWebArrayList<NGWebGrant>
    {
        public NGWebGrantsCollection()
        { }

        /// <summary>The grants a grantor gave a person at a practice, deleted ones too where asked.</summary>
        public NGWebGrantsCollection(ClientDatabaseConnection cdb, string entityId, string personId, string nxPracticeId, bool includeDeleted)
            : base(cdb, "SELECT * FROM nx_grant WHERE entity_id = @entity_id AND person_id = @person_id AND nx_practice_id = @nx_practice_id" +
                (includeDeleted ? string.Empty : " AND delete_ind = 'N'"),
                new SmartParam("@entity_id", entityId), new SmartParam("@person_id", personId), new SmartParam("@nx_practice_id", nxPracticeId))
        { }

        /// <summary>The live grants a grantor gave a person, at any practice.</summary>
        public NGWebGrantsCollection(ClientDatabaseConnection cdb, NGWebObject grantor, NGWebObject person)
            : base(cdb, "SELECT * FROM nx_grant WHERE entity_id = @entity_id AND person_id = @person_id AND delete_ind = 'N'",
                new SmartParam("@entity_id", grantor.Id), new SmartParam("@person_id", person.Id))
        { }

        /// <summary>The grants a grantor gave, deleted ones too where asked.</summary>
        public NGWebGrantsCollection(ClientDatabaseConnection cdb, string entityId, bool includeDeleted)
            : base(cdb, "SELECT * FROM nx_grant WHERE entity_id = @entity_id" + (includeDeleted ? string.Empty : " AND delete_ind = 'N'"),
                new SmartParam("@entity_id", entityId))
        { }

        /// <summary>The live grants a grantor gave at a practice: to one person, or to anyone where personId is empty.</summary>
        public NGWebGrantsCollection(ClientDatabaseConnection cdb, NGWebObject grantor, string nxPracticeId, string personId)
            : base(cdb, "SELECT * FROM nx_grant WHERE entity_id = @entity_id AND nx_practice_id = @nx_practice_id AND delete_ind = 'N'" +
                (string.IsNullOrEmpty(personId) ? string.Empty : " AND person_id = @person_id"),
                string.IsNullOrEmpty(personId)
                    ? new SmartParam[] { new SmartParam("@entity_id", grantor.Id), new SmartParam("@nx_practice_id", nxPracticeId) }
                    : new SmartParam[] { new SmartParam("@entity_id", grantor.Id), new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@person_id", personId) })
        { }

        /// <summary>Saves every grant for the user; false where one failed.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool ok = true;
            foreach (NGWebGrant grant in this)
            {
                if (!grant.Save(cdb, currentUser))
                {
                    LastErrorMessage = grant.LastErrorMessage;
                    ok = false;
                }
            }
            return ok;
        }
    }

    /// <summary>A part of a portal record access can be granted to (table nx_securable); a global one is not per practice.</summary>
    [Serializable]
    public class NGWebSecurable : NGWebObject
    {
        public NGWebSecurable()
        { }

        public NGWebSecurable(IDataReader reader)
            : base(reader)
        { }

        public bool IsGlobal { get; set; }

        protected override bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "NAME": Name = Convert.ToString(val); return true;
                case "IS_GLOBAL": IsGlobal = Convert.ToString(val) == "Y"; return true;
                default: return base.SetValue(index, ref reader);
            }
        }

        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return "SELECT COUNT(*) FROM nx_securable WHERE row_id = @Id";
        }

        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return "INSERT INTO nx_securable (row_id, name, is_global, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) " +
                "VALUES (@Id, @Name, @is_global, @delete_ind, @created_by, @create_timestamp, @modified_by, @modify_timestamp)";
        }

        protected override string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return "UPDATE nx_securable SET name = @Name, is_global = @is_global, delete_ind = @delete_ind, modified_by = @modified_by, modify_timestamp = @modify_timestamp WHERE row_id = @Id";
        }

        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>(base.SQLCommonInsertUpdateValues(cdb, currentUser));
            parms.Add(new SmartParam("@is_global", IsGlobal ? "Y" : "N"));
            return parms.ToArray();
        }
    }

    /// <summary>The securables, not deleted, by id.</summary>
    [Serializable]
    public class NGWebSecurableDictionary : NGWebDictionary<NGWebSecurable>
    {
        public NGWebSecurableDictionary()
        { }

        public NGWebSecurableDictionary(ClientDatabaseConnection cdb)
            : base(cdb, "SELECT * FROM nx_securable WHERE delete_ind = 'N' ORDER BY name")
        { }
    }
}
