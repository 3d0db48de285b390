/*
 * Bundles a group, a counter and a list of grid rows, which the constructor creates empty.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace GalraNo.iFX.Utilities.LogViewer.Controls
{
    public class GroupRowCollection
    {
        public GroupRowCollection()
        {
            Rows = new List<DataGridViewRow>();
        }

        public IOutlookGridGroup Group;
        public int Counter;
        public List<DataGridViewRow> Rows;

    }
}
