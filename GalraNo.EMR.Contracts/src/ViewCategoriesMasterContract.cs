/*
 * Holds the ID and description columns of one view category row, filled by
 * DataObjectReflectionHelper.LoadObjects.
 */
using GalraNo.Data;
using System;

namespace GalraNo.EMR.Contracts
{
    public class ViewCategoriesMasterContract
    {
        public ViewCategoriesMasterContract()
        {
        }

        [Column("cat_id")]
        public Guid CatId
        {
            get;
            set;
        }

        [Column("cat_desc")]
        public string CatDescription
        {
            get;
            set;
        }
    }
}
