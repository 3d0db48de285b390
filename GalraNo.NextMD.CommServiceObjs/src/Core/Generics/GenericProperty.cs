/*
 * Holds one named setting as an id, name, description, untyped value and a dirty flag. It can be
 * built empty, from explicit arguments, or from the four attributes of an XML element, and copied
 * with Clone. The setters only store values and never raise IsDirty, so callers must set it
 * themselves.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing.Design;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Data;
using System.Xml;

namespace GalraNo.Core.Generics
{
    public class GenericProperty : ICloneable
    {
        public const string XML_DESCRIPTION_FLD = "description";
        public const string XML_ID_FLD          = "item_id";
        public const string XML_VALUE_FLD       = "value";
        public const string XML_NAME_FLD        = "item_name";

        protected bool       m_IsDirty;
        protected string     m_Id;
        protected string     m_Name;
        protected object     m_Value;
        protected string     m_Description;


        public GenericProperty(string id, string Name, object Value, string Desc)
        {
            m_IsDirty     = false;
            m_Id          = id;
            m_Name        = Name;
            m_Value       = Value;
            m_Description = Desc;
        }
        public GenericProperty()
        {
            m_IsDirty     = false;
            m_Id          = "";
            m_Name        = "";
            m_Value       = "";
            m_Description = "";

        }

        /// <summary>
        /// All four attributes must be present, because the indexer returns null for a missing one
        /// and the following Value read then throws NullReferenceException. Value ends up as a
        /// string, and IsDirty keeps its default of false. Value is assigned through the virtual
        /// property, so a subclass override runs here, before that subclass's own constructor body.
        /// </summary>
        public GenericProperty(XmlElement elemNamedProc)
        {
            Description = elemNamedProc.Attributes[XML_DESCRIPTION_FLD].Value.ToString();
            ID = elemNamedProc.Attributes[XML_ID_FLD].Value.ToString();
           Value = elemNamedProc.Attributes[XML_VALUE_FLD].Value.ToString();
           Name = elemNamedProc.Attributes[XML_NAME_FLD].Value.ToString();
        }


        public bool IsDirty
        {
            get
            {
                return m_IsDirty;
            }

            set
            {
                m_IsDirty = value;
            }
        }

        public string ID
        {
            get
            {
                return m_Id;
            }

            set
            {
                m_Id = value;
            }
        }

        public string Name
        {
            get
            {
                return m_Name;
            }

            set
            {
                m_Name = value;
            }
        }

        public string Description
        {
            get
            {
                return m_Description;
            }

            set
            {
                m_Description = value;
            }
        }

        public virtual object Value
        {
            get
            {
                return m_Value;
            }

            set
            {
                m_Value = value;
            }
        }

        public override string ToString()
        {
            return m_Name;
        }

        #region ICloneable Members

        /// <summary>
        /// MemberwiseClone makes a shallow copy, so the clone shares the same Value object.
        /// Changing a reference-type value affects both objects, while assigning a new Value on one
        /// does not.
        /// </summary>
        public virtual object Clone()
        {
            return this.MemberwiseClone();
        }

        #endregion
    }



}
