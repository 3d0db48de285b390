/*
 * Provides a drop-down check list of queue entry states and turns the checked ones into a quoted
 * SQL value set. The constructor adds seven fixed states in a set order and checks them all. The
 * list view's checks hold the selection: SelectedStates rebuilds its backing list from them on
 * each read, and its setter pushes a list of names back onto the checks. SelectedStateSQLString
 * builds its set from a fresh read.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinListView;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.RosettaClient
{
    public partial class QueueStateListControl : UserControl
    {
        /// <summary>
        /// Backing list refilled in place by each SelectedStates read; the setter swaps in the
        /// caller's list, which later reads then clear and refill.
        /// </summary>
        List<string> selectedStates = new List<string>();

        public QueueStateListControl()
        {
            this.InitializeComponent();

            BuildStateList();

            // Runs after BuildStateList, so all seven states start checked.
            this.SelectAll();
        }

        /// <summary>
        /// Each item's key and value are the state's enum name, which is what SelectedStates
        /// returns and what RefreshUI looks up. Unlike the purpose list, there is no Blank item, so
        /// no NULL state is offered.
        /// </summary>
        private void BuildStateList()
        {
            this.stateListView.Items.Clear();

            this.stateListView.Items.Add(GalraNo.Interfaces.Common.QueueEntryState.State.Failure.ToString(),
                GalraNo.Interfaces.Common.QueueEntryState.State.Failure.ToString());

            this.stateListView.Items.Add(GalraNo.Interfaces.Common.QueueEntryState.State.Success.ToString(),
                GalraNo.Interfaces.Common.QueueEntryState.State.Success.ToString());

            this.stateListView.Items.Add(GalraNo.Interfaces.Common.QueueEntryState.State.OnHold.ToString(),
                GalraNo.Interfaces.Common.QueueEntryState.State.OnHold.ToString());

            this.stateListView.Items.Add(GalraNo.Interfaces.Common.QueueEntryState.State.Warning.ToString(),
                GalraNo.Interfaces.Common.QueueEntryState.State.Warning.ToString());

            this.stateListView.Items.Add(GalraNo.Interfaces.Common.QueueEntryState.State.Idle.ToString(),
                GalraNo.Interfaces.Common.QueueEntryState.State.Idle.ToString());

            this.stateListView.Items.Add(GalraNo.Interfaces.Common.QueueEntryState.State.Verified.ToString(),
                GalraNo.Interfaces.Common.QueueEntryState.State.Verified.ToString());

            this.stateListView.Items.Add(GalraNo.Interfaces.Common.QueueEntryState.State.Pending.ToString(),
                GalraNo.Interfaces.Common.QueueEntryState.State.Pending.ToString());
        }

        /// <summary>
        /// Unchecks only the items that are currently checked, whereas UnselectAll walks every
        /// item.
        /// </summary>
        private void ClearCheckedItems()
        {
            foreach (UltraListViewItem item in this.stateListView.CheckedItems)
                item.CheckState = CheckState.Unchecked;
        }

        public List<string> SelectedStates
        {
            get
            {
                // refresh list
                this.RefreshSelectedStates();

                // return list
                return this.selectedStates;
            }
            // Assigning replaces all current checks, because RefreshUI clears them first and then
            // checks each matching name.
            set
            {
                // set
                this.selectedStates = value;

                // refresh ui
                this.RefreshUI();
            }
        }

        private void RefreshSelectedStates()
        {
            // clear
            this.selectedStates.Clear();

            // build list
            foreach (UltraListViewItem checkedItem in this.stateListView.CheckedItems)
                this.selectedStates.Add(checkedItem.Text);
        }

        private void RefreshUI()
        {
            // clear out selected
            this.ClearCheckedItems();

            // iterate new items and select them
            foreach (string item in this.selectedStates)
            {
                // Names that match no item are ignored.
                if (this.stateListView.Items.Contains(item))
                    this.stateListView.Items[item].CheckState = CheckState.Checked;
            }
        }

        /// <summary>
        /// Returns only the parenthesized set, without a column or IN, for the caller to place
        /// after an IN. Example: with Failure and Pending checked the result is "('Failure',
        /// 'Pending')".
        /// </summary>
        public string SelectedStateSQLString
        {
            get
            {
                string ssList = "";
                foreach (string item in this.SelectedStates)
                {
                    if (ssList != "")
                        ssList += ", ";

                    // Quotes are doubled so each name stays one SQL string literal.
                    ssList += "'" + (item ?? "").Replace("'", "''") + "'";
                }

                // With nothing checked the set is (NULL), a valid IN list that matches no rows,
                // rather than the invalid ().
                if (ssList == "")
                    ssList = "NULL";

                return "(" + ssList + ")";
            }
        }

        public void SelectAll()
        {
            foreach (UltraListViewItem item in this.stateListView.Items)
                item.CheckState = CheckState.Checked;
        }

        private void UnselectAll()
        {
            foreach (UltraListViewItem item in this.stateListView.Items)
                item.CheckState = CheckState.Unchecked;
        }

        /// <summary>
        /// Resolves the item under the pointer so a click anywhere on its row outside the check box
        /// toggles it; the check box toggles itself, and clicks outside any item change nothing.
        /// </summary>
        private void stateListView_MouseClick(object sender, MouseEventArgs e)
        {
            // get element where user clicked
            Infragistics.Win.UIElement element = this.stateListView.UIElement.ElementFromPoint(e.Location);

            // get UltraListViewItem from element
            UltraListViewItem xLVIitem = (UltraListViewItem)element.GetContext(typeof(UltraListViewItem));

            // toggle checkbox
            if (xLVIitem != null
                && !(element is Infragistics.Win.CheckBoxUIElement)
                && element.GetAncestor(typeof(Infragistics.Win.CheckBoxUIElement)) == null)
            {
                // Any state other than Checked becomes Checked.
                if (xLVIitem.CheckState == CheckState.Checked)
                    xLVIitem.CheckState = CheckState.Unchecked;
                else
                    xLVIitem.CheckState = CheckState.Checked;
            }
        }

        /// <summary>
        /// The list view's context menu entries Check All and Uncheck All map to SelectAll and
        /// UnselectAll.
        /// </summary>
        private void checkAllMenuItem_Click(object sender, EventArgs e)
        {
            this.SelectAll();
        }

        private void uncheckAllMenuItem_Click(object sender, EventArgs e)
        {
            this.UnselectAll();
        }
    }
}
