using System;
using System.Windows.Forms;
using Infragistics.Excel;
using Infragistics.Win;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinGrid.ExcelExport;
using GalraNo.Core;

namespace GalraNo.iFX.Utilities.LogViewer
{
    /// <summary>
    /// Only the names "DateTime From" and "DateTime To" get date handling; any other name returns
    /// its value unchanged.
    /// </summary>
    public class SearchCriteria
    {
        private string _selectedValue = null;
        public readonly string Name;
        public string[] Values;

        /// <summary>
        /// get/set the selected value.  This property checks for nulls/empty value and for date containing search criteria.
        /// the date time value is formatted as  it appears in the log records
        /// </summary>
        public string SelectedValue
        {
            get
            {
                // Empty or whitespace-only values count as unset and return null for every
                // criterion.
                if (String.IsNullOrWhiteSpace(_selectedValue))
                    return null;

                //if this is a Date / Datetime search, construct a search term in the log record timestamp format
                if (Name == "DateTime From" || Name == "DateTime To")
                {
                    // A picker left at its minimum means no date was chosen, so the criterion is
                    // dropped by returning null. DateTime.Parse throws on text that is not a date
                    // and uses the current culture.
                    if (DateTime.Parse(_selectedValue) == DateTimePicker.MinimumDateTime)
                        return null;

                    // Formats to the log timestamp, for example 2012-03-05 14:07:09.250, so the
                    // value sorts and compares as text like the records.
                    return DateTime.Parse(_selectedValue).ToString("yyyy-MM-dd HH:mm:ss.fff");
                }

                return _selectedValue;
            }
            set
            {
                _selectedValue = value;
            }
        }

        /// <summary>
        /// constructor. the selected value can be set later. make sure the set values are passed in the correct order
        /// </summary>
        /// <param name="name"></param>
        /// <param name="values"></param>
        public SearchCriteria(string name ,string[] values)
        {
            Name = name;
            Values = values;
        }
    }
}
