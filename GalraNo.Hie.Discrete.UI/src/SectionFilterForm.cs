/*
 * Lets the user pick a subset of section names from a modal checked list. GetSelectedSections
 * builds the form through the private constructor, which binds the full list to the checked list
 * box and arranges for the initially selected names to be checked when the form loads. Apply
 * returns the checked names; Cancel or closing the window returns the caller's original list.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

namespace GalraNo.Hie.Discrete.UI
{
    public partial class SectionFilterForm : Form
    {
        public SectionFilterForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Only GetSelectedSections uses this constructor. The public constructor leaves
        /// InitialSelectedSections null and never hooks the Load handler, so it shows no initial
        /// checks.
        /// </summary>
        private SectionFilterForm(List<string> allSections, List<string> selectedSections)
            : this()
        {
            InitializeForm(allSections, selectedSections);
        }

        #region initialization

        /// <summary>
        /// Initialize all form settings
        /// </summary>
        /// <param name="allSections">All possible Sections found</param>
        /// <param name="selectedSections">Initial Selected Sections, which will be checked on load</param>
        private void InitializeForm(List<string> allSections, List<string> selectedSections)
        {
            AllSections = allSections;
            InitialSelectedSections = selectedSections;
            clbSections.DataSource = AllSections;
            // selectedSections must not be null, because the Load handler calls Contains on it.
            Load += (sender, e) => SetCheckedItems(true); // auto set selected checked on show
        }

        protected List<string> InitialSelectedSections { get; set; }

        /// <summary>
        /// Auto select the selected sections
        /// </summary>
        private void SetCheckedItems(bool isChecked)
        {
            // Matching uses each item's ToString text, so any name in the selected list that is
            // absent from allSections is simply ignored.
            for (int i = 0; i < clbSections.Items.Count; i++)
            {
                var section = clbSections.Items[i].ToString();
                if (InitialSelectedSections.Contains(section))
                {
                    clbSections.SetItemChecked(i, isChecked);
                }
            }
        }

        private void Toggle()
        {
            // If any item is checked, all are unchecked; otherwise all are checked. With 2 of 5
            // checked, one click clears all five and a second click checks all five.
            var hasSelected = clbSections.CheckedItems.Count > 0;
            for (int i = 0; i < clbSections.Items.Count; i++)
            {
                clbSections.SetItemChecked(i, !hasSelected);
            }
        }

        /// <summary>
        /// Show the Modal dialog
        /// </summary>
        public static List<string> GetSelectedSections(List<string> allSections, List<string> selectedSections)
        {
            var currentSelectedSections = selectedSections;
            using (var form = new SectionFilterForm(allSections, selectedSections))
            {
                form.CenterToScreen();
                var dialogResult = form.ShowDialog();
                // Only Apply sets OK. Cancel and the window's close button leave a non-OK result,
                // so the very list instance passed in is returned.
                if (dialogResult == DialogResult.OK)
                    return form.SelectedSections;
                else
                    return currentSelectedSections;
            }
        }

        #endregion

        private void btnApply_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.OK;
            Close();
        }

        private void btnToggleAll_Click(object sender, EventArgs e)
        {
            Toggle();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        private List<string> AllSections { get; set; }

        public List<string> SelectedSections
        {
            get
            {
                var selected = new List<string>();
                // Builds a new list on every read from the checked items in display order; with
                // nothing checked it returns an empty list, not the original selection.
                for (int i = 0; i < clbSections.CheckedItems.Count; i++)
                {
                    selected.Add(clbSections.CheckedItems[i].ToString());
                }
                return selected;
            }
        }        
    }
}
