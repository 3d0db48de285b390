using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.Controls.Grids
{
    public partial class NGListView
    {
        /// <summary>The back colour rows have before any colouring (the window colour).</summary>
        public static Color OriginalBackColor
        {
            get { return SystemColors.Window; }
        }

        /// <summary>Sub-items are drawn the default way (kept for the designers; the list view draws them itself).</summary>
        [DefaultValue(true)]
        public bool DrawDefaulSubItem { get; set; } = true;

        /// <summary>Removes the selected rows.</summary>
        public void RemoveSelectedItems()
        {
            RemoveSelectedItems(null);
        }

        /// <summary>Removes the selected rows, each passed to the callback before it goes.</summary>
        public void RemoveSelectedItems(Action<ListViewItem> beforeRemove)
        {
            BeginUpdate();
            try
            {
                ListViewItem[] selected = new ListViewItem[SelectedItems.Count];
                SelectedItems.CopyTo(selected, 0);
                foreach (ListViewItem item in selected)
                {
                    if (beforeRemove != null)
                        beforeRemove(item);
                    Items.Remove(item);
                }
            }
            finally
            {
                EndUpdate();
            }
            ColorRows();
        }
    }
}
