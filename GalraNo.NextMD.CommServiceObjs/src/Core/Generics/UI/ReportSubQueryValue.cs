using System;
using System.Data;

namespace GalraNo.Core.Generics.UI
{
    /// <summary>
    /// A singleton type for representing a unique appeal code and description from database validity table
    /// </summary>
    public class ReportSubQueryValue
    {
        private const string FLD_ID = "ID";
        private const string FLD_NAME = "NAME";
        private const string FLD_DESCRIPTION = "DESCRIPTION";

        public string ID;
        public string Name;
        public string Description;
        public bool IsSelected;

        /// <summary>
        /// Initializes an instance of this type from a DataRow
        /// </summary>
        /// <param name="r"></param>
        public ReportSubQueryValue(DataRow r)
        {
            // The row must have ID and NAME columns. DESCRIPTION is optional and stays null when
            // the column is absent.
            ID = r[FLD_ID].ToString();
            Name = r[FLD_NAME].ToString();
            if (r.Table.Columns.Contains(FLD_DESCRIPTION))
            {
                Description = r[FLD_DESCRIPTION].ToString();
            }
            // Items always start unselected, so the ToString and ToSQLString lists are empty until
            // the UI selects items.
            IsSelected = false;
        }
    }//class
}//ns
