using System;
using System.Windows.Forms;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Models;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Lists the appointment routing's validation errors, one line an error (the resource or event it names
    /// and its message); a double click hands the error to SelectExternalItem.
    /// </summary>
    internal class ocxAptRoutingValidationErrorsList : UserControl, System.ComponentModel.ISupportInitialize
    {
        // The designers of the forms that hold the control begin and end its initialization; it has nothing to defer.
        public void BeginInit() { }

        public void EndInit() { }

        private ListView m_lvErrors;
        private ValidationErrorsCollection m_Errors;

        public ocxAptRoutingValidationErrorsList()
        {
            m_lvErrors = new ListView();
            m_lvErrors.Name = "m_lvErrors";
            m_lvErrors.Dock = DockStyle.Fill;
            m_lvErrors.View = View.Details;
            m_lvErrors.FullRowSelect = true;
            m_lvErrors.Columns.Add("Item", 200);
            m_lvErrors.Columns.Add("Error", 400);
            m_lvErrors.DoubleClick += m_lvErrors_DoubleClick;
            Controls.Add(m_lvErrors);
        }

        public AptRoutingValidationErrorDoubleClickEventHandler SelectExternalItem { get; set; }

        public EventOnSingleRoutingNodeUpdated EventSelected { get; set; }

        public EventOnSingleRoutingNodeUpdated ResourceSelected { get; set; }

        public EPMResources[] EPMResourceList { get; set; }

        public EPMEvents[] EPMEventList { get; set; }

        /// <summary>The errors listed.</summary>
        public ValidationErrorsCollection Errors
        {
            get { return m_Errors; }
            set
            {
                m_Errors = value;
                m_lvErrors.Items.Clear();
                if (value == null)
                    return;
                foreach (ValidationError error in value)
                {
                    string source = error.Source is NGWebObject ? ((NGWebObject)error.Source).Name : Convert.ToString(error.Source);
                    ListViewItem item = new ListViewItem(new string[] { source, error.Message });
                    item.Tag = error;
                    m_lvErrors.Items.Add(item);
                }
            }
        }

        private void m_lvErrors_DoubleClick(object sender, EventArgs e)
        {
            if (m_lvErrors.SelectedItems.Count > 0 && SelectExternalItem != null)
                SelectExternalItem(this, new AptRoutingValidationErrorDoubleClickEventArgs((ValidationError)m_lvErrors.SelectedItems[0].Tag));
        }
    }
}
