using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel
{
    /// <summary>
    /// Base of the portal's database objects: its id and the audit columns every table carries
    /// (row_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp), reading them
    /// from a data reader and saving through the SQL its subclass gives (insert where the exists query
    /// counts no row, else update).
    /// </summary>
    [Serializable]
    public partial class NGWebObject : NGWebEntity, ISaveable, INGWebObject
    {
        public NGWebObject()
        {
            Id = Guid.NewGuid().ToString().ToUpper();
            DeleteInd = "N";
            CreatedBy = string.Empty;
            ModifiedBy = string.Empty;
            CreateTimeStamp = DateTime.Now;
            ModifyTimeStamp = CreateTimeStamp;
            LastErrorMessage = string.Empty;
        }

        /// <summary>An object known by its id and name only (a user or practice a save or export is done for).</summary>
        public NGWebObject(string id, string name)
            : this()
        {
            Id = id;
            Name = name;
        }

        /// <summary>Copies the base fields of another object.</summary>
        public NGWebObject(NGWebObject src)
            : this()
        {
            if (src == null)
                return;
            Id = src.Id;
            Name = src.Name;
            DeleteInd = src.DeleteInd;
            CreatedBy = src.CreatedBy;
            ModifiedBy = src.ModifiedBy;
            CreateTimeStamp = src.CreateTimeStamp;
            ModifyTimeStamp = src.ModifyTimeStamp;
        }

        /// <summary>Reads every column of the reader's current row through SetValue.</summary>
        public NGWebObject(IDataReader reader)
            : this()
        {
            for (int i = 0; i < reader.FieldCount; i++)
                SetValue(i, ref reader);
        }

        public string DeleteInd { get; set; }

        public string CreatedBy { get; set; }

        public string ModifiedBy { get; set; }

        public DateTime CreateTimeStamp { get; set; }

        public DateTime ModifyTimeStamp { get; set; }

        public string LastErrorMessage { get; set; }

        /// <summary>The user's patient-list restriction of the item's patient, where the screens looked it up.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public string RestrictionIndicator { get; set; }

        /// <summary>The delete flag (DeleteInd "Y") as a bool.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool IsDeleted
        {
            get { return DeleteInd == "Y"; }
            set { DeleteInd = value ? "Y" : "N"; }
        }

        /// <summary>Set where a value changed since the object was loaded or saved.</summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool IsDirty { get; set; }

        /// <summary>The value of a column, null for a database null.</summary>
        protected object ExtractField(IDataReader reader, int index)
        {
            return reader.IsDBNull(index) ? null : reader.GetValue(index);
        }

        /// <summary>Takes the base columns; a subclass handles its own and passes the rest here.</summary>
        protected virtual bool SetValue(int index, ref IDataReader reader)
        {
            object val = ExtractField(reader, index);
            switch (reader.GetName(index).Trim().ToUpper())
            {
                case "ROW_ID":
                    Id = Convert.ToString(val);
                    break;
                case "NAME":
                    Name = Convert.ToString(val);
                    break;
                case "DELETE_IND":
                    DeleteInd = Convert.ToString(val);
                    break;
                case "CREATED_BY":
                    CreatedBy = Convert.ToString(val);
                    break;
                case "MODIFIED_BY":
                    ModifiedBy = Convert.ToString(val);
                    break;
                case "CREATE_TIMESTAMP":
                    if (val != null)
                        CreateTimeStamp = Convert.ToDateTime(val);
                    break;
                case "MODIFY_TIMESTAMP":
                    if (val != null)
                        ModifyTimeStamp = Convert.ToDateTime(val);
                    break;
                default:
                    break;
            }
            return true;
        }

        #region SQL of the subclass

        protected virtual string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            return null;
        }

        protected virtual SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            return new SmartParam[] { new SmartParam("@Id", Id) };
        }

        protected virtual string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            return null;
        }

        /// <summary>
        /// The parameters an insert and an update share: the object's id and name, its delete flag, who
        /// created and changed it (also under the nx_ names of the portal tables) and when.
        /// </summary>
        protected virtual SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            string user = currentUser == null ? string.Empty : currentUser.Id;
            if (string.IsNullOrEmpty(CreatedBy))
                CreatedBy = user;
            ModifiedBy = user;
            ModifyTimeStamp = DateTime.Now;
            return new SmartParam[]
            {
                new SmartParam("@Id", Id),
                new SmartParam("@Name", Name),
                new SmartParam("@delete_ind", DeleteInd),
                new SmartParam("@created_by", CreatedBy),
                new SmartParam("@nx_created_by", CreatedBy),
                new SmartParam("@create_timestamp", CreateTimeStamp),
                new SmartParam("@modified_by", ModifiedBy),
                new SmartParam("@nx_modified_by", ModifiedBy),
                new SmartParam("@modify_timestamp", ModifyTimeStamp)
            };
        }

        protected virtual SmartParam[] SQLInsertValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return SQLCommonInsertUpdateValues(cdb, currentUser);
        }

        protected virtual string SQLUpdateStatement(ClientDatabaseConnection cdb)
        {
            return null;
        }

        protected virtual SmartParam[] SQLUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return SQLCommonInsertUpdateValues(cdb, currentUser);
        }

        #endregion

        /// <summary>True where the subclass's exists query counts a row for this object.</summary>
        public virtual bool Exists(ClientDatabaseConnection cdb)
        {
            string sql = SQLExistsStatement(cdb);
            if (string.IsNullOrEmpty(sql))
                return false;
            return cdb.ExecuteScalar(sql, SQLExistsValues(cdb)) > 0;
        }

        /// <summary>
        /// Inserts or updates the object's row for the given user. A failure is kept in
        /// LastErrorMessage, reported to the exception handler and answered with false.
        /// </summary>
        public virtual bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            try
            {
                LastErrorMessage = string.Empty;
                string sql;
                SmartParam[] parms;
                if (Exists(cdb))
                {
                    sql = SQLUpdateStatement(cdb);
                    parms = SQLUpdateValues(cdb, currentUser);
                }
                else
                {
                    sql = SQLInsertStatement(cdb);
                    parms = SQLInsertValues(cdb, currentUser);
                }
                if (string.IsNullOrEmpty(sql))
                    throw new NotSupportedException(GetType().Name + " has no SQL to save it with.");
                cdb.ExecuteNonQuery(sql, parms);
                IsDirty = false;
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

        /// <summary>What keeps the object from being saved; an object with no rules answers none.</summary>
        public virtual GalraNo.GaldaRel.Core.ValidationErrorsCollection Validate()
        {
            return new GalraNo.GaldaRel.Core.ValidationErrorsCollection();
        }

        /// <summary>Releases what the object holds; the base holds nothing (a document drops its content).</summary>
        public virtual void Dispose()
        { }

        /// <summary>Sends the object on to the portal; objects that have nothing to send answer true.</summary>
        public virtual bool Export(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            return true;
        }
    }

    /// <summary>An object the message processors save for a user once a message is processed.</summary>
    public interface ISaveable
    {
        bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser);
    }

    /// <summary>A list of portal objects, filled from a query's rows by the type's (IDataReader) constructor.</summary>
    [Serializable]
    public class NGWebArrayList<T> : List<T> where T : NGWebObject
    {
        public NGWebArrayList()
        { }

        public NGWebArrayList(IEnumerable<T> src)
            : base(src)
        { }

        public string LastErrorMessage { get; protected set; }

        /// <summary>The rows of a query, one object each.</summary>
        public NGWebArrayList(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
        {
            LoadFromDatabase(cdb, sql, parms);
        }

        protected void LoadFromDatabase(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
        {
            using (DBCommand cmd = cdb.CreateDBCommand(sql, parms))
            {
                LoadFromDatabase(cdb, cmd);
            }
        }

        /// <summary>The rows of a prepared command, one object each.</summary>
        public NGWebArrayList(ClientDatabaseConnection cdb, DBCommand cmd)
        {
            LoadFromDatabase(cdb, cmd);
        }

        protected void LoadFromDatabase(DatabaseClient cdb, DBCommand cmd)
        {
            System.Reflection.ConstructorInfo ci = typeof(T).GetConstructor(new Type[] { typeof(IDataReader) });
            using (IDataReader reader = cmd.ExecuteReader())
            {
                while (reader.Read())
                    Add((T)ci.Invoke(new object[] { reader }));
            }
        }

        /// <summary>Marks every object changed (or not), so that Save writes each.</summary>
        public void SetAllDirtyStatus(bool dirty)
        {
            foreach (T item in this)
                item.IsDirty = dirty;
        }

        /// <summary>Saves each object that changed; false where one failed.</summary>
        public bool Save(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            bool ok = true;
            foreach (T item in this)
                if (item.IsDirty)
                    ok &= item.Save(cdb, currentUser);
            return ok;
        }

        /// <summary>Orders the objects by name, case ignored.</summary>
        public void SortByName()
        {
            Sort((a, b) => string.Compare(a.Name, b.Name, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>How many of the objects the user picked.</summary>
        public int CountSelected
        {
            get { return FindAll(o => o.IsSelected).Count; }
        }

        /// <summary>The objects the user picked.</summary>
        public NGWebArrayList<T> GetSelectedItems()
        {
            return new NGWebArrayList<T>(FindAll(o => o.IsSelected));
        }

        /// <summary>True where an object of that id is in the list.</summary>
        public bool ContainsId(string id)
        {
            return FindById(id).Count > 0;
        }

        /// <summary>The objects of that id.</summary>
        public List<T> FindById(string id)
        {
            return FindAll(o => UtilityFunctions.GuidCompare(o.Id, id) || o.Id == id);
        }
    }

    /// <summary>Portal objects by id.</summary>
    [Serializable]
    public class NGWebDictionary<T> : Dictionary<string, T> where T : NGWebObject
    {
        public NGWebDictionary()
        { }

        public NGWebDictionary(IDictionary<string, T> src)
            : base(src)
        { }

        /// <summary>The rows of a query, one object each, by the object's id.</summary>
        public NGWebDictionary(ClientDatabaseConnection cdb, string sql)
        {
            LoadFromDatabase(cdb, sql);
        }

        protected void LoadFromDatabase(ClientDatabaseConnection cdb, string sql)
        {
            foreach (T item in new NGWebArrayList<T>(cdb, sql))
                this[item.Id] = item;
        }
    }
}
