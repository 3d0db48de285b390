/*
 * Acts as a configuration section handler. The configuration system calls Create with the
 * section's XML, each "item" element in it is handed to the virtual AppendNewItem, and the
 * resulting Hashtable is what GetSection returns. Subclasses override AppendNewItem to build their
 * own item types and choose the key. They share the table and the last error message with this
 * class.
 */
using System;
using System.Configuration;
using System.Collections;
using System.Xml;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.Core.Generics
{
    // --------------------------------------------------------------------------------
    public class DynamicPropertyItemLoader: IConfigurationSectionHandler
    // --------------------------------------------------------------------------------
    {
        #region PRIVATE ATTRIBUTES
        public const string XML_ELEMENT_NAME = "item";
        /// <summary>
        /// Keys are stored as given, not normalised; DynamicPropertyItem.LoadFromAppConfigFile
        /// upper-cases and trims them when it copies the table.
        /// </summary>
        protected Hashtable m_Items;
        /// <summary>
        /// Holds only the most recent failure, because each error overwrites the one before.
        /// </summary>
        protected string m_LastErrorMessage = "";
        #endregion PRIVATE ATTRIBUTES

        #region CTOR_AREA
        // ------------------------------------------------------------------------
        /// <summary>
        /// Default Constructor for DynamicPropertyItemLoader
        /// </summary>
        /// --------------------------------------------------
        public DynamicPropertyItemLoader()
        {
            m_Items = new Hashtable();
        }
        #endregion CTOR_AREA

        #region PROPERTY_AREA
        /// <summary>
        /// Gets Last Error Message
        /// </summary>
        /// -------------------------------
        public string LastErrorMessage
        {
            get { return m_LastErrorMessage; }
        }
        #endregion PROPERTY_AREA

        #region PUBLIC_AREA
        /// <summary>
        /// Adds an item built from the element; returns 0, or -1 on error
        /// </summary>
        /// ---------------------------------------
        public virtual long AppendNewItem(XmlElement elemNamedProc)
        {
            try
            {
                // A repeated name makes Hashtable.Add throw. The first item with that name is
                // kept, and this one is reported through LastErrorMessage.
                ParameterInfo objItem = new ParameterInfo(elemNamedProc);
                if (objItem != null)
                {
                    m_Items.Add(objItem.Name, objItem);
                }
            }
            catch (Exception e)
            {
                m_LastErrorMessage = e.Message;
                return -1;
            }
            return 0;
        }
        /// <summary>
        /// Builds the item table from the configuration section
        /// </summary>
        /// ------------------------------------------
        public object Create(object parent, object configContext, XmlNode section)
        {
            try
            {
                XmlElement sect = (XmlElement)section;
                // GetElementsByTagName matches "item" elements at any depth below the section, not
                // only its direct children.
                XmlNodeList xml_items = sect.GetElementsByTagName(XML_ELEMENT_NAME);

                foreach (XmlElement i in xml_items)
                {
                    // The return value is ignored, so an element that fails is skipped and the
                    // remaining elements still load.
                    AppendNewItem(i);
                }
            }
            catch (Exception)
            {
                // Any failure, such as a section root that is not an element, returns the items
                // added so far instead of throwing.
                return m_Items;
            }
            return m_Items;
        }
        #endregion PUBLIC_AREA
    }
    // --------------------------------------------------------------------------------
}
