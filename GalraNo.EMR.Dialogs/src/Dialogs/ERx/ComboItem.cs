/*
 * Pairs a string identifier with an arbitrary object so both travel together as one entry; both
 * values can be replaced later through the read-write properties.
 */
using System;

namespace GalraNo.Dialogs.ERx
{
    /// <summary>
    /// Simple class to hold combobox elements
    /// </summary>
    internal class ComboItem
    {
        private String msID;
        private object moItem;

        /// <summary>
        /// Stores both arguments as given without checks, so a null ID or item is kept and later
        /// returned unchanged.
        /// </summary>
        public ComboItem(String ID, object Item)
        {
            this.msID = ID;
            this.moItem = Item;
        }

        public String ID
        {
            get { return this.msID; }
            set { this.msID = value; }
        }

        public object Item
        {
            get { return this.moItem; }
            set { this.moItem = value; }
        }
    }
}
