/*
 * Describes GaldaRel types and stores them in the brilelix_type table. GaldaRelTypes fills a
 * case-insensitive table, keyed by type ID, from the "brilelix_types" configuration section. Each
 * GaldaRelType is built from an XML element's attributes and supplies its NGWebObject base with an
 * exists query, parameters and an insert statement. The query and the insert adapt to the schema:
 * the key column is type_id when the table has one, and type_guid otherwise.
 */
using System;
using System.Collections;
using System.Xml;
using System.Data;
using System.Collections.Generic;
using System.Xml.Serialization;
using GalraNo.Core.Generics;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Core.Engines;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Data;

namespace GalraNo.GaldaRel.ClientObjects
{
    // ---------------------------------------------------------------------------
    //                          Class     :    GaldaRelTypes
    // ---------------------------------------------------------------------------
    public class GaldaRelTypes : DynamicPropertyItem
    {
        public GaldaRelTypes()
        {
            // A missing "brilelix_types" section throws NullReferenceException here.
            Hashtable items = (Hashtable)System.Configuration.ConfigurationManager.GetSection("brilelix_types");
            // Each value must be a GaldaRelType, or the cast throws. Type IDs that differ only in
            // case make Add throw.
            foreach (GaldaRelType obj in items.Values)
            {
                Add(obj.TypeID, ((ICloneable)obj).Clone());
            }

        }
    }
    // ---------------------------------------------------------------------------
    //                          Class     :    GaldaRelType
    // ---------------------------------------------------------------------------
    public class GaldaRelType : NGWebObject
    // -----------------------------------------
    {
        private string m_TypeID = "";
        private string m_Description ="";
        private string m_Name = "";

        public GaldaRelType(XmlElement elem)
        {
            // A missing description, type_id or name attribute makes the .Value access throw.
            m_Description = elem.Attributes["description"].Value.ToString().Trim();
            m_TypeID = elem.Attributes["type_id"].Value.ToString().Trim();
            m_Name = elem.Attributes["name"].Value.ToString().Trim();
        }
        /// <summary>
        /// Copies every field from src after the base copy constructor has run.
        /// </summary>
        public GaldaRelType(GaldaRelType src) : base(src) 
        {
            m_Name = src.m_Name;
            m_Description = src.m_Description;
            m_TypeID = src.m_TypeID;
        }
        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {

            // Both forms compare against @Id, which carries the type ID as a
            // SmartParamGaldaRelGuid built with this connection.
            if (cdb.DoesColumnExist("brilelix_type", "type_id"))
                return "select count(*) as cnt from brilelix_type where type_id = @Id";
            else
                return "select count(*) as cnt from brilelix_type where type_guid = @Id";
        }

        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            List<SmartParam> parms = new List<SmartParam>();
            parms.Add(new SmartParamGaldaRelGuid("@Id", TypeID, cdb));
            return parms.ToArray();
        }
        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>( base.SQLCommonInsertUpdateValues(cdb, currentUser));

            // The inserts use @type_id and @Name; @Id, @type_id, @Name, @description and @interface_name
            // are added here. Any other parameters must come from the base list.
            parms.Add(new SmartParamGaldaRelGuid("@Id", TypeID, cdb));
            parms.Add(new SmartParamGaldaRelGuid("@type_id", TypeID, cdb));
            parms.Add(new SmartParam("@Name", m_Name));
            parms.Add(new SmartParam("@description", m_Description));
            parms.Add(new SmartParam("@interface_name", null, GalraNo.Data.DBCommand.DbDataTypes.VARCHAR, ParameterDirection.Input));
        
            return parms.ToArray();
        }
        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            // The older form writes only type_guid, type_name and description, and takes the key
            // from @type_id. The newer form also writes delete_ind and the audit columns.
            if (cdb.DoesColumnExist("brilelix_type", "type_id"))
                return @"INSERT INTO brilelix_type ( type_id, type_name, description, delete_ind, 
						 nx_modified_by, nx_created_by, create_timestamp, modify_timestamp
						) VALUES ( @type_id, @Name, @description, @delete_ind, 
						 @nx_modified_by, @nx_created_by, @create_timestamp, @modify_timestamp )";
            else
                return @"INSERT INTO brilelix_type ( type_guid, type_name, description 
						) VALUES ( @type_id, @Name, @description  )";
        }

        /// <summary>
        /// Gets TypeId
        /// </summary>
        /// -----------
        public string TypeID
        {
            // The type ID is both the collection key and the value the exists query matches.
            get { return m_TypeID; }
        }
        /// <summary>
        /// Gets Description
        /// </summary>
        /// -----------
        public string Description
        {
            get { return m_Description; }
        }
    }
}
