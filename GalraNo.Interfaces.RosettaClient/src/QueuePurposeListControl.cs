/*
 * Provides a drop-down check list of queue purposes and turns the checked items into a SQL
 * condition on a type column. The constructor fills the list view with one item per Purpose value
 * plus a final Blank item, then checks them all. The list view's checks hold the selection:
 * SelectedPurposes rebuilds its backing list from them on every read. SelectedPurposeSQLString
 * reads that property twice, once for the quoted value set and once to decide whether NULL types
 * also match.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;

using GalraNo.Interfaces.Common;
using Infragistics.Win.UltraWinListView;
using Infragistics.Win.Misc;

namespace GalraNo.Interfaces.RosettaClient
{
    public partial class QueuePurposeListControl : UserControl
    {
        /// <summary>
        /// Backing list for SelectedPurposes; the getter clears and refills this same instance in
        /// place, and the setter replaces it with the caller's list.
        /// </summary>
        List<string> selectedPurposes = new List<string>();

        public QueuePurposeListControl()
        {
            this.InitializeComponent();

            // Items must exist before SelectAll runs, because SelectAll only checks items already
            // in the list.
            BuildPurposeList();

            SelectAll();
        }

        /// <summary>
        /// Each item's key and value are the same name, so RefreshUI can look items up by the names
        /// that SelectedPurposes returns.
        /// </summary>
        private void BuildPurposeList()
        {
            // clear
            this.purposeListView.Items.Clear();

            // add options
            foreach (Purpose purpose in Enum.GetValues(typeof(Purpose)))
                this.purposeListView.Items.Add(purpose.ToString(), purpose.ToString());

            // add blank item to handle nulls
            this.purposeListView.Items.Add("Blank", "Blank");
        }

        public List<string> SelectedPurposes
        {
            get
            {
                // refresh list
                this.RefreshSelectedPurposes();

                // return list
                return this.selectedPurposes;
            }
            set
            {
                // set
                this.selectedPurposes = value;

                // refresh ui
                this.RefreshUI();
            }
        }

        private void RefreshSelectedPurposes()
        {
            // clear
            this.selectedPurposes.Clear();

            // build list
            foreach (UltraListViewItem checkedItem in this.purposeListView.CheckedItems)
                this.selectedPurposes.Add(checkedItem.Text);
        }

        private void RefreshUI()
        {
            // clear out selected
            this.ClearCheckedItems();

            // iterate new items and select them
            foreach (string item in this.selectedPurposes)
            {
                // Names with no matching item are skipped, so an unknown value leaves nothing
                // checked rather than throwing.
                if (this.purposeListView.Items.Contains(item))
                    this.purposeListView.Items[item].CheckState = CheckState.Checked;
            }
        }

        private void ClearCheckedItems()
        {
            foreach (UltraListViewItem item in this.purposeListView.CheckedItems)
                item.CheckState = CheckState.Unchecked;
        }

        public string SelectedPurposeSQLString
        {
            get
            {
                // Example: with X and Blank checked the result is "( type in ('X') OR type IS NULL
                // )"; with nothing checked it is "( type in (NULL) )", which in SQL matches no
                // rows.
                string selectedPurposeCondition = "type in ";
                selectedPurposeCondition += this.GetSQlSetString();

                if (this.BlankIsSelected())
                    selectedPurposeCondition += " OR type IS NULL";

                return "( " + selectedPurposeCondition + " )";
            }
        }

        private string GetSQlSetString()
        {
            string ssList = "";
            foreach (string item in this.SelectedPurposes)
            {
                // Blank stands for a NULL type, so it becomes the IS NULL clause in
                // SelectedPurposeSQLString rather than a quoted literal.
                if (item == "Blank") continue;

                if (ssList != "")
                    ssList += ", ";

                // Doubling single quotes keeps a name such as O'B as the single literal 'O''B'.
                ssList += "'" + (item ?? "").Replace("'", "''") + "'";
            }

            // An empty IN list is not valid SQL, so an empty selection becomes (NULL).
            if (ssList == "")
                ssList = "NULL";

            return "(" + ssList + ")";
        }

        private bool BlankIsSelected()
        {
            foreach (string item in this.SelectedPurposes)
            {
                if (item == "Blank")
                    return true;
            }

            // if we got to here, we didnt find it
            return false;
        }

        public void SelectAll()
        {
            foreach (UltraListViewItem item in this.purposeListView.Items)
                item.CheckState = CheckState.Checked;
        }

        private void UnselectAll()
        {
            foreach (UltraListViewItem item in this.purposeListView.Items)
                item.CheckState = CheckState.Unchecked;
        }

        /// <summary>
        /// A click on an item's text toggles it, while clicks on the check box are left to the list
        /// view so the item is not toggled twice.
        /// </summary>
        private void purposeListView_MouseClick(object sender, MouseEventArgs e)
        {
            // get element where user clicked
            Infragistics.Win.UIElement element = this.purposeListView.UIElement.ElementFromPoint(e.Location);

            // get UltraListViewItem from element
            UltraListViewItem xLVIitem = (UltraListViewItem)element.GetContext(typeof(UltraListViewItem));

            // toggle checkbox
            if (xLVIitem != null
                && !(element is Infragistics.Win.CheckBoxUIElement)
                && element.GetAncestor(typeof(Infragistics.Win.CheckBoxUIElement)) == null)
            {
                // Any state other than Checked, including Indeterminate, becomes Checked.
                if (xLVIitem.CheckState == CheckState.Checked)
                    xLVIitem.CheckState = CheckState.Unchecked;
                else
                    xLVIitem.CheckState = CheckState.Checked;
            }
        }

        private void checkAllMenuItem_Click(object sender, EventArgs e)
        {
            this.SelectAll();
        }

        private void uncheckAllMenutItem_Click(object sender, EventArgs e)
        {
            this.UnselectAll();
        }
    }
}
