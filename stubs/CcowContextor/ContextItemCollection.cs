// Stand-in for the CCOW contextor's item collection (coclass ContextItemCollection of
// VERGENCECONTEXTORLib, ProgId VergenceContextor.ContextItemCollection): context items by name;
// names compare without regard to case, as CCOW item names do.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using VERGENCECONTEXTORLib;

namespace CcowContextor
{
    [ComVisible(true)]
    [ProgId("VergenceContextor.ContextItemCollection")]
    [ClassInterface(ClassInterfaceType.None)]
    public class ContextItemCollection : VERGENCECONTEXTORLib.ContextItemCollection
    {
        private readonly List<VERGENCECONTEXTORLib.ContextItem> m_Items = new List<VERGENCECONTEXTORLib.ContextItem>();

        public int Count()
        {
            return m_Items.Count;
        }

        /// <summary>An item of a name the collection holds already takes that one's place.</summary>
        public void Add(VERGENCECONTEXTORLib.ContextItem aContextItem)
        {
            Remove(aContextItem.Name);
            m_Items.Add(aContextItem);
        }

        public void Remove(string contextItemName)
        {
            m_Items.RemoveAll(i => string.Equals(i.Name, contextItemName, StringComparison.OrdinalIgnoreCase));
        }

        public void RemoveAll()
        {
            m_Items.Clear();
        }

        /// <summary>The item of that name, or null where the collection holds none.</summary>
        public VERGENCECONTEXTORLib.ContextItem Present(object key)
        {
            string name = Convert.ToString(key);
            return m_Items.Find(i => string.Equals(i.Name, name, StringComparison.OrdinalIgnoreCase));
        }

        public IEnumerator GetEnumerator()
        {
            return m_Items.GetEnumerator();
        }

        /// <summary>The item of that name; a name the collection doesn't hold is the contextor's unknown-item error.</summary>
        public VERGENCECONTEXTORLib.ContextItem Item(object key)
        {
            VERGENCECONTEXTORLib.ContextItem item = Present(key);
            if (item == null)
                throw new COMException("Unknown item " + key, Contextor.ITF_E_UNKNOWN_ITEM);
            return item;
        }
    }
}
