/*
 * Kinds of input control a log filter can use: a text box, a date-time picker or a combo box.
 */
using System.Drawing.Design;
using System.Windows.Forms;
using Infragistics.Documents.Excel;
using GalraNo.iFX.Utilities.LogViewer.Controls;

namespace GalraNo.iFX.Utilities.LogViewer
{
    public enum LogFilterControlTypeEnum
    {
        TextBox,
        DatetimePicker,
        ComboBox
    }
}
