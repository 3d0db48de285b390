using System;
using System.Runtime.Serialization;
using Infragistics.Win.UltraWinGrid;

namespace GalraNo.Interfaces.QueueManager.UI.Filtering
{
    /// <summary>
    /// Represents filter condition in a single column.  
    /// </summary>
    public class DateTimeFilterCondition : FilterCondition
    {
        #region Constructors

        /// <summary>
        /// Deserialization constructor.
        /// </summary>
        /// <param name="info">Serialization.</param>
        /// <param name="context">Serialization context.</param>
        public DateTimeFilterCondition(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
        }

        /// <summary>
        /// Initializes a new instance of the FilterCondition class.
        /// </summary>
        /// <param name="column">The column in the grid to filter on.</param>
        /// <param name="comparisionOperator">The comparision operator to apply in the comparison of cell values 
        ///   and compare value.</param>
        /// <param name="compareValue">A value to compare to the cell values in determining filter results.</param>
        public DateTimeFilterCondition(UltraGridColumn column, FilterComparisionOperator comparisionOperator, object compareValue)
            : base(column, comparisionOperator, compareValue)
        {
        }

        /// <summary>
        /// Initializes a new instance of the DateTimeFilterCondition class.
        /// </summary>
        /// <param name="originalFilterCondition">The filter condition you wish to upgrade.</param>
        public DateTimeFilterCondition(FilterCondition originalFilterCondition)
            : base(originalFilterCondition.Column, originalFilterCondition.ComparisionOperator, originalFilterCondition.CompareValue)
        {
        }

        /// <summary>
        /// Initializes a new instance of the DateTimeFilterCondition class.
        /// </summary>
        /// <param name="originalFilterCondition">The filter condition you wish to upgrade.</param>
        /// <param name="compareValue">A value to compare to the cell values in determining filter results.</param>
        public DateTimeFilterCondition(FilterCondition originalFilterCondition, string compareValue)
            : base(originalFilterCondition.Column, originalFilterCondition.ComparisionOperator, compareValue)
        {
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Determines if a row in a grid is part of filter results based on the conditions of the filter.
        /// </summary>
        /// <param name="row">Grid row.</param>
        /// <returns>True if the row contains a cell that meets this condition; false if it does not.</returns>
        public override bool MeetsCriteria(UltraGridRow row)
        {
            // Depending on the format the user has selected,
            // The dates in the queue will be displayed differently.
            // MM/dd/yyyy vs. 7/1/2004.
            string dateTimeCellMonth = string.Empty;
            // A date cell passes if the compare text is the start of either the zero-padded
            // MM/dd/yyyy form or the short date form of the current culture. For example, both
            // "07/01/2004" and "7/1/2004" match "7/1".
            string dateTimeCellDay = string.Empty;
            string compareValueString = this.CompareValue != null ? this.CompareValue.ToString() : string.Empty;

            // First check if the cell even HAS anything, ie: Does it pass the "" check.
            if (row.Cells[this.Column.Key].Value.ToString() != string.Empty)
            {
                // Only non-empty cells are parsed; an empty cell leaves both strings empty, so it
                // can only pass when there is no compare value.
                DateTime dateTimeCellValue = this.GetCellValueDateTime(row.Cells[this.Column.Key].Value);
                dateTimeCellMonth = dateTimeCellValue.ToString("MM/dd/yyyy");
                dateTimeCellDay = dateTimeCellValue.ToShortDateString();
            }

            var hasCompareValue = this.CompareValue != null;

            // A null compare value lets every row through; an empty compare string also matches
            // any non-empty date, since every string starts with "".
            if (hasCompareValue == false 
                || (dateTimeCellMonth.StartsWith(compareValueString) 
                    && dateTimeCellMonth != string.Empty) 
                        || (dateTimeCellDay.StartsWith(compareValueString) 
                            && dateTimeCellDay != string.Empty))
            {
                return true;
            }

            return false;
        }

        #endregion

        #region Private methods

        /// <summary>
        /// Retrieves the value of the object.
        /// </summary>
        /// <param name="cellValue">The object that contains the value.</param>
        /// <returns>The cell's DateTime value.</returns>
        private DateTime GetCellValueDateTime(object cellValue)
        {
            // DateTime cell values are used as they are; anything else is read as a string.
            if (cellValue.GetType() == typeof(DateTime))
            {
                return (DateTime)cellValue;
            }

            // The cell value is a string, parse it with a temporary variable
            DateTime dateTimeCellValue = DateTime.Now;
            // Values that are not strings become null here, and TryParse fails on them.
            var value = cellValue as string;
            // When parsing fails TryParse sets the result to DateTime.MinValue, overwriting the
            // DateTime.Now start value.
            DateTime.TryParse(value, out dateTimeCellValue);
            return dateTimeCellValue;
        }

        #endregion
    }
}
