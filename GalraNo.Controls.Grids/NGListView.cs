using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    /// <summary>
    /// The list view of the EPM and EHR screens (200's preference tabs). Its callers use only the
    /// members of the Windows Forms ListView.
    /// </summary>
    public class NGListView : ListView
    {
    }
}
