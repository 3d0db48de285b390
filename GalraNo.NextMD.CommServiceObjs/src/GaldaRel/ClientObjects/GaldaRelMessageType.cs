/*
 * Describes interface message types and stores them in the brilelix_message_types table. Each
 * GaldaRelMessageType is built from an XML element's attributes and supplies the exists check,
 * parameter list and insert statement that its NGWebObject base uses. GaldaRelMessageTypes reads
 * the "message_types" configuration section as a Hashtable. It fills a case-insensitive table,
 * keyed by message type, with clones of those objects.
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
    //                          Class     :    GaldaRelMessageTypes
    // ---------------------------------------------------------------------------
    public class GaldaRelMessageTypes : DynamicPropertyItem
    {
        public GaldaRelMessageTypes()
        {
            // A missing section gives null, and the foreach then throws. Each value must be a
            // GaldaRelMessageType, or the loop's cast throws.
            Hashtable items = (Hashtable)System.Configuration.ConfigurationManager.GetSection("message_types");
            foreach (GaldaRelMessageType obj in items.Values)
            {
                // Add normalises the key, so two message types that differ only in case make Add
                // throw out of this constructor.
                Add(obj.MessageType, ((ICloneable)obj).Clone());
            }

        }
    }
    // ---------------------------------------------------------------------------
    //                          Class     :    GaldaRelMessageType
    // ---------------------------------------------------------------------------
    public class GaldaRelMessageType : NGWebObject
    // -----------------------------------------
    {
        private bool m_UseMessageField;
        private bool m_IsLanteTo;
        private string m_MessageType = string.Empty;
        private string m_FileExt = string.Empty;
        private string m_Description = string.Empty;

        public GaldaRelMessageType(XmlElement elem)
        {
            // All five attributes must be present. A missing one makes the .Value access throw, so
            // the element is not loaded.
            m_Description = elem.Attributes["description"].Value.ToString().Trim();
            m_MessageType = elem.Attributes["type"].Value.ToString().Trim();
            m_FileExt = elem.Attributes["file_ext"].Value.ToString().Trim();
            m_IsLanteTo = UtilityFunctions.ConvertToBool(
                elem.Attributes["is_lanteto"].Value.ToString().Trim());
            m_UseMessageField  = UtilityFunctions.ConvertToBool( 
                elem.Attributes["use_message_field"].Value.ToString().Trim());
        }
        /// <summary>
        /// Copies every field from src after the base copy constructor has run.
        /// </summary>
        public GaldaRelMessageType(GaldaRelMessageType src) : base(src) 
        {
            m_Description = src.m_Description;
            m_MessageType = src.m_MessageType;
            m_FileExt = src.m_FileExt;
            m_IsLanteTo = src.m_IsLanteTo;
            m_UseMessageField = src.m_UseMessageField;
        }
        public string MessageType
        {
          get {return m_MessageType;}
        }
        public string Description
        {
            get { return m_Description; }
        }
        public bool IsLantetoMessage
        {
            get { return m_IsLanteTo; }
        }
        protected override string SQLExistsStatement(ClientDatabaseConnection cdb)
        {
            // Matches on the type column, with the message type as @Id.
            return  "select count(*) as cnt from brilelix_message_types where type = @Id";
        }
        protected override SmartParam[] SQLExistsValues(ClientDatabaseConnection cdb)
        {
            List<SmartParam> parms = new List<SmartParam>();
            parms.Add(new SmartParam("@Id", MessageType));
            return parms.ToArray();
        }
        protected override SmartParam[] SQLCommonInsertUpdateValues(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            List<SmartParam> parms = new List<SmartParam>( base.SQLCommonInsertUpdateValues(cdb, currentUser));

            parms.Add(new SmartParam("@type", MessageType));
            // use_message_field is stored as "Y" or "N". system_id and interface_name are always
            // sent as null VARCHAR values, and IsLantetoMessage is not written.
            parms.Add(new SmartParam("@use_message_field", m_UseMessageField ? "Y" : "N"));
            parms.Add(new SmartParam("@description", m_Description));
            parms.Add(new SmartParam("@system_id", null, GalraNo.Data.DBCommand.DbDataTypes.VARCHAR, ParameterDirection.Input));
            parms.Add(new SmartParam("@interface_name", null, GalraNo.Data.DBCommand.DbDataTypes.VARCHAR, ParameterDirection.Input));
            parms.Add(new SmartParam("@file_ext", m_FileExt));

            return parms.ToArray();
        }
        protected override string SQLInsertStatement(ClientDatabaseConnection cdb)
        {
            // The audit columns are included only when the table has nx_modified_by. This class
            // does not add their parameters or the timestamp parameters that both statements use,
            // so those must come from the base parameter list.
            if (cdb.DoesColumnExist("brilelix_message_types", "nx_modified_by"))
                return @"INSERT INTO brilelix_message_types ( type, use_message_field, description, system_id, interface_name, 
                    file_ext, nx_modified_by, nx_created_by, create_timestamp, modify_timestamp
                    ) VALUES ( @type, @use_message_field, @description, @system_id, @interface_name, 
                    @file_ext, @nx_modified_by, @nx_created_by, @create_timestamp, @modify_timestamp )";
            else
                return @"INSERT INTO brilelix_message_types ( type, use_message_field, description, system_id, interface_name, 
                    file_ext, create_timestamp, modify_timestamp
                    ) VALUES ( @type, @use_message_field, @description, @system_id, @interface_name, 
                    @file_ext, @create_timestamp, @modify_timestamp )";
        }

    }
}
