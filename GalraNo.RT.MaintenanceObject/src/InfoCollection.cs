/*
 * A list of InfoItem-derived items that adds lookup by string Id, done by a linear scan over the
 * list.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.RT.MaintenanceObject
{
    [Serializable]
    public class InfoCollection<InfoItm> : List<InfoItm> where InfoItm : InfoItem, new()
    {
        public InfoCollection()
        {
        }

        /// <summary>
        /// Compares Id by ordinal, case-sensitive string equality; a null argument matches an item
        /// whose Id is null.
        /// </summary>
        public bool Exists(string Id)
        {
            iInfoItem item;
            foreach (var infoItm in this)
            {
                item = (iInfoItem)infoItm;
                if (item.Id == Id)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Same scan as Exists, returning the first match, or null if none matches.
        /// </summary>
        public iInfoItem Item(string Id)
        {
            iInfoItem item;
            foreach (var infoItm in this)
            {
                item = (iInfoItem)infoItm;
                if (item.Id == Id)
                    return item;
            }
            return null;
        }
    }
}
