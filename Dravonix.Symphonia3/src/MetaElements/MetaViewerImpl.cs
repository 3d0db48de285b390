/*
 * Top-level meta view over a MessageWarehouseDefn that hands out MVMessageSetImpl wrappers for its
 * message sets. A wrapper is created the first time its index is requested and cached in an array
 * parallel to the warehouse's messageSets, so repeated lookups return the same object. Lookup by
 * name scans the sets and then reuses the index path, which shares that cache.
 */
using System;
using Dravonix.Symphonia3.Definition;

namespace Dravonix.Symphonia3.MetaElements
{
    /// <summary>
    /// One of the top level objects in the meta view object model
    /// </summary>
    internal sealed class MetaViewerImpl: IMetaViewer
    {
        internal MetaViewerImpl(MessageWarehouseDefn warehouse)
        {
            m_warehouse = warehouse;
            // The array is sized once from the warehouse, so sets added to the warehouse later
            // have no slot. Entries stay null until GetMessageSet fills them.
            m_msgSets = new MVMessageSetImpl[m_warehouse.messageSets.Length];
            m_msgSetCollection = new MVMessageSetCollection(this);
        }

        public MVMessageSetCollection MessageSets
        {
            get { return m_msgSetCollection; }
        }

        internal IMVMessageSet GetMessageSet(int index)
        {
            if (index < 0)
            {
                throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is less than zero");
            }
			if (index >= m_warehouse.messageSets.Length)
			{
				throw new ArgumentOutOfRangeException("index", index, "Specified index " + index + " is too high");
			}

            if (m_msgSets[index] == null)
            {
                m_msgSets[index] = CreateMessageSet(index);
            }

            return m_msgSets[index];
        }

        internal IMVMessageSet GetMessageSet(string name)
        {
            if (name == null || name.Length == 0)
            {
                throw new ArgumentException("Specified name is null or empty");
            }

            for (int i = 0; i < m_warehouse.messageSets.Length; i++)
            {
                // Both sides are upper-cased, so matching ignores case; for example "edi" finds a
                // set named "EDI". The first match in warehouse order wins.
                if (m_warehouse.messageSets[i].name.ToUpper().Equals(name.ToUpper()))
                {
                    return GetMessageSet(i);
                }
            }

            // An unknown name throws instead of returning null.
            throw new ArgumentException("Specified message set " + name + " not found");
        }

        internal int MessageSetCount
        {
            get{return m_warehouse.messageSets.Length;}
        }

        /// <summary>
        /// Indicates whether or not there are variable fields - relates to optimizable
        /// validation or not
        /// </summary>
        public bool HasVariableFields
        {
            get
            {
                // This reads the warehouse flag directly, with no caching, so it always reflects
                // the warehouse's current value.
                return m_warehouse.m_bHasVariableFields;
            }
        }

        private MVMessageSetImpl CreateMessageSet(int index)
        {
            return new MVMessageSetImpl(this, m_warehouse.messageSets[index]);
        }

        private MessageWarehouseDefn m_warehouse;
        private MVMessageSetImpl[]   m_msgSets;
        private MVMessageSetCollection m_msgSetCollection;
    }
}
