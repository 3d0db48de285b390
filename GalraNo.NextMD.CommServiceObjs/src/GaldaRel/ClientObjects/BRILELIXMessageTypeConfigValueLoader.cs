/*
 * Configuration section handler that reuses the base loader's walk over "item" elements. It turns
 * each element into a GaldaRelMessageType keyed by its message type, so the section yields a
 * Hashtable of message types.
 */
using System;

using GalraNo.Core.Generics;
using System.Xml;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Data;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.ClientObjects
{
    // --------------------------------------------------------------------------------
    public class BRILELIXMessageTypeConfigValueLoader : DynamicPropertyItemLoader
    // --------------------------------------------------------------------------------                                            
    {
        // ------------------------------------------------------------------------
        /// <summary>
        /// Default Constructor for BRILELIXMessageTypeConfigValueLoader
        /// </summary>
        /// --------------------------------------------------
        public BRILELIXMessageTypeConfigValueLoader()
        {
        }
        // ------------------------------------------------------------------------
        /// <summary>
        /// Adds a message type built from the element; returns 0, or -1 on error
        /// </summary>
        /// ---------------------------------------
        public override long AppendNewItem(XmlElement elemNamedProc)
        {
            try
            {
                // The GaldaRelMessageType constructor reads the element's attributes, and a
                // missing attribute throws. A repeated message type makes Add throw. Both cases
                // return -1 and leave the message in LastErrorMessage.
                GaldaRelMessageType objItem = new GaldaRelMessageType(elemNamedProc);
                if (objItem != null)
                {
                    m_Items.Add(objItem.MessageType, objItem);
                }
            }
            catch (Exception e)
            {
                m_LastErrorMessage = e.Message;
                return -1;
            }
            return 0;
        }
    }
}
