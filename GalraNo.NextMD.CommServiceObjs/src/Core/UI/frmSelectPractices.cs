/*
 * Dialog that lists practices in a checked list for choosing some or all of them. The form is the
 * presenter: its constructor builds a SelectPracticeDataModels, which subscribes to the form's two
 * events and then fills Practices and AllSelected. Check changes reach the model through those
 * events, Save has the model write the choice, and CancelFlag tells the caller whether Save was
 * used.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.Core.UI
{
    /// <summary>
    /// Form to return the selected Practices
    /// </summary>
    internal partial class frmSelectPractices : Form, iSelectPracticesPresent
    {
        SelectPracticeDataModels m_Model;
        GaldaRelPractice[] m_Values;
        /// <summary>
        /// Starts true and turns false only when Save is clicked, so closing by Cancel, Escape or
        /// the window box reports a cancel.
        /// </summary>
        bool m_CancelFlag;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="dsn">
        /// ODBC Data Source
        /// </param>
        /// <param name="config">
        /// Queue Config
        /// </param>
        public frmSelectPractices(GalraNo.GaldaRel.Data.OdbcDataSource dsn, GalraNo.GaldaRel.Messages.iQueueProcessorConfig config)
        {
            InitializeComponent();
            m_CancelFlag = true;
            // Must follow InitializeComponent: the model's constructor sets Practices and
            // AllSelected, which write into the list and the check box.
            m_Model = new SelectPracticeDataModels(dsn, this, config);

        }

        #region iSelectPracticesPresent Members

        public event evtOnPracticeSelected OnPracticeSelected;

        public event evtOnAllPracticesSelected OnAllPracticesSelected;
        

        public GaldaRelPractice[] Practices
        {
            get
            {
                return m_Values;
            }
            set
            {
                m_Values = value;
                foreach (GaldaRelPractice np in value)
                {
                    m_LstPractices.Items.Add(new PracticeListBoxItem(np), np.IsSelected);
                }
            }
        }

        #endregion

        public bool AllSelected
        {
            get
            {
                return m_chkAllSelected.Checked;
            }
            set
            {
                m_chkAllSelected.Checked = value;
            }
        }

        public bool CancelFlag
        {
            get
            {
                return m_CancelFlag;
            }
        }

        private void m_LstPractices_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            // ItemCheck fires before the list updates its check state, so the new state is read
            // from e.NewValue and pushed both to the model and to the listed practice.
            OnPracticeSelected((m_LstPractices.Items[e.Index] as PracticeListBoxItem).Practice, e.NewValue == CheckState.Checked);
            (m_LstPractices.Items[e.Index] as PracticeListBoxItem).Practice.IsSelected = e.NewValue == CheckState.Checked;
        }

        /// <summary>
        /// On of the saved clicked, save the choices.
        /// </summary>
        /// <param name="sender">
        /// Saved button
        /// </param>
        /// <param name="e"></param>
        private void m_btnSave_Click(object sender, EventArgs e)
        {
            m_CancelFlag = false;
            m_Model.Save();
            this.Close();
        }

        /// <summary>
        /// Cancel button clicked, close the form.
        /// </summary>
        /// <param name="sender">
        /// Cancel button
        /// </param>
        /// <param name="e"></param>
        private void m_btnCancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void m_chkAllSelected_CheckedChanged(object sender, EventArgs e)
        {
            OnAllPracticesSelected(m_chkAllSelected.Checked);
            // With all practices chosen the list is disabled but keeps its checks; the model's
            // Save then writes only the ALL wildcard.
            m_LstPractices.Enabled = !m_chkAllSelected.Checked;
        }
    }
}
