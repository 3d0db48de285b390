/*
 * Event data holding communications, either one item wrapped in a new collection or a supplied
 * collection kept as given.
 */
using System;
using GalraNo.NextMD.Communications;

namespace GalraNo.NextMD.UI
{
    public class CommMsgsGridItemsEventArgs : EventArgs
    {
        private NextMDCommunicationsCollection m_Items;

        public CommMsgsGridItemsEventArgs(NextMDCommunication item)
        {
            // A single item still becomes a one-entry collection, so handlers always read Items.
            m_Items = new NextMDCommunicationsCollection();
            m_Items.Add(item);
        }

        public CommMsgsGridItemsEventArgs(NextMDCommunicationsCollection items)
        {
            m_Items = items;
        }

        public NextMDCommunicationsCollection Items
        {
            get { return m_Items; }
        }
    }
}
