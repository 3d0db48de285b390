// The tree grid's row and cell, which TreeGridColumn and the expand/collapse event arguments name.
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ManageUserDUR.View.AdvancedDataGridView
{
    /// <summary>A row of the tree grid.</summary>
    public class TreeGridNode : DataGridViewRow
    {
    }

    /// <summary>The cell a TreeGridColumn creates.</summary>
    public class TreeGridCell : DataGridViewTextBoxCell
    {
    }
}
