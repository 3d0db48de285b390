/*
 * Formats a grid cell's date-of-birth text as month/day/year; a cell whose value is not a string,
 * such as DBNull, yields an empty string.
 */
using Infragistics.Win.UltraWinGrid;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.UI.Grid
{
    public class DateOfBirthColumnFormatter
    {
        public static string Format(UltraGridCell cell)
        {
            string originalCellValue = cell.Value as string;
            string formattedString = DateOfBirthStringFormatter.Format(originalCellValue);
            return formattedString;
        }

    }
}
