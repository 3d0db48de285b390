/*
 * Holds one security item row, filled by DataObjectReflectionHelper.LoadObjects from each Column
 * attribute.
 */
using GalraNo.Data;

namespace GalraNo.EMR.Contracts
{
    public class SecurityItemContract
    {
        public SecurityItemContract()
        {
        }

        /// <summary>
        /// A non-nullable int here, while TemplatesContract maps perm_pos as int?.
        /// </summary>
        [Column("perm_pos")]
        public int PermPos
        {
            get;
            set;
        }

        [Column("description")]
        public string Description
        {
            get;
            set;
        }

        [Column("delete_ind")]
        public bool DeleteIndicator
        {
            get;
            set;
        }

        [Column("item_type")]
        public string ItemType
        {
            get;
            set;
        }
    }
}
