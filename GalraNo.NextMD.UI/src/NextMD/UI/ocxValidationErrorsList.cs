using System;
using System.Windows.Forms;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.UI;

namespace GalraNo.NextMD.UI
{
    /// <summary>
    /// The list of validation errors a form shows: the object at fault and the message, one row an
    /// error; a double-clicked row is handed to the handler set in SelectExternalItem.
    /// </summary>
    internal class ocxValidationErrorsList : UserControl, System.ComponentModel.ISupportInitialize
    {
        private readonly ListView m_List;
        private ValidationErrorsCollection m_Errors = new ValidationErrorsCollection();

        public ocxValidationErrorsList()
        {
            m_List = new ListView();
            m_List.Dock = DockStyle.Fill;
            m_List.View = View.Details;
            m_List.FullRowSelect = true;
            m_List.Columns.Add("Source", 150);
            m_List.Columns.Add("Error", 400);
            m_List.DoubleClick += new EventHandler(m_List_DoubleClick);
            Controls.Add(m_List);
        }

        /// <summary>The errors shown.</summary>
        public ValidationErrorsCollection Errors
        {
            get { return m_Errors; }
            set
            {
                m_Errors = value ?? new ValidationErrorsCollection();
                m_List.Items.Clear();
                foreach (ValidationError err in m_Errors)
                {
                    string source = err.Source is NGWebObject ? ((NGWebObject)err.Source).Name : Convert.ToString(err.Source);
                    ListViewItem item = new ListViewItem(new string[] { source ?? string.Empty, err.Message ?? string.Empty });
                    item.Tag = err;
                    m_List.Items.Add(item);
                }
            }
        }

        /// <summary>Called with the error of a double-clicked row.</summary>
        public ValidationErrorDoubleClickEventHandler SelectExternalItem { get; set; }

        private void m_List_DoubleClick(object sender, EventArgs e)
        {
            if (m_List.SelectedItems.Count == 0 || SelectExternalItem == null)
                return;
            SelectExternalItem(this, new ValidationErrorDoubleClickEventArgs((ValidationError)m_List.SelectedItems[0].Tag));
        }

        void System.ComponentModel.ISupportInitialize.BeginInit()
        { }

        void System.ComponentModel.ISupportInitialize.EndInit()
        { }
    }
}
