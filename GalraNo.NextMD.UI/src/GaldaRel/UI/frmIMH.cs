/*
 * Lets the user move entries between two tree controls, IMHMaster and IMHPractice, and save the
 * practice side to the client database. On load both trees are populated when the session has a
 * practice id, and IMH_DataLoaded enables the trees and Save/Close buttons once it has been called
 * for each tree. Every move sets m_ChangesFlag. btnSave_Click clears it only after a completed
 * save, export and transaction. The FormClosing handler reads it to decide whether to prompt and
 * whether to keep the form open.
 */
using System;
using System.Windows.Forms;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.InstantMedicalHistory;

namespace GalraNo.GaldaRel.UI
{
    [System.ComponentModel.DesignerCategory("Form")]
    internal partial class frmIMH : FormBase
    {
        /// <summary>
        /// Set when IMH_DataLoaded is called with IMHMaster as sender; together with
        /// m_PracticeLoaded it decides when the controls are enabled.
        /// </summary>
        private bool m_MasterLoaded;
        private bool m_PracticeLoaded;

        /// <summary>
        /// Marks edits not yet saved; any add, remove or arrow-button click sets it, even with no
        /// node selected.
        /// </summary>
        private bool m_ChangesFlag;

        public frmIMH()
        {
            InitializeComponent();
            m_ChangesFlag = false;
        }

        private void frmIMH_Load(object sender, EventArgs e)
        {
            Cursor currentCursor = Cursor.Current;

            // The form is shown before loading starts so the status label set below is visible
            // while the trees populate.
            Show();

            try
            {
                Cursor.Current = Cursors.WaitCursor;

                // Display the "Loading..." status labels.
                lblStatus.Text = m_sLoadingData.Value;
                // Repaints at once so the loading text appears before the populate calls run on
                // this thread.
                Refresh();

                Icon = UI.Properties.Resources.icoIMH;
                m_Picture.Image = UI.Properties.Resources.icoIMH.ToBitmap();

                this.Cursor = Cursors.WaitCursor;

                m_mnuSave.Click += new EventHandler(btnSave_Click);
                m_mnuClose.Click += new EventHandler(btnClose_Click);

                if (string.IsNullOrEmpty(this.Session.CurrentPractice.Id) == false)
                {
                    IMHMaster.Populate();
                    IMHPractice.Populate();
                }

                // The closing handler is attached last in the try, so if an earlier step throws it
                // is never attached and closing skips the unsaved-changes prompt.
                FormClosing += new FormClosingEventHandler(frmIMH_FormClosing);
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
            }
            finally
            {
                lblStatus.Text = "";   // blank-out the "Loading..." label
                Cursor.Current = currentCursor;
            }
        }

        /// <summary>
        /// Returns true when the user picks Cancel on the prompt, or picks Yes and the save fails.
        /// Picking Yes saves first and allows the close only when the save succeeds. Picking No
        /// throws the edits away.
        /// </summary>
        private bool CancelForUnsavedChanges()
        {
            if (m_ChangesFlag)
            {
                DialogResult result;
                result = MessageBox.Show("Would you like to save your changes?", "GalraNo", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
                if (result == DialogResult.Cancel)
                    return true;

                if (result == DialogResult.Yes)
                {
                    btnSave_Click(this, null);
                    // btnSave_Click handles its own exceptions, so a failed save is seen here only
                    // as a flag that is still true, which cancels the close.
                    return m_ChangesFlag;
                }
            }

            return false;
        }

        private void frmIMH_FormClosing(object sender, FormClosingEventArgs e)
        {
            // If Save fails during the close prompt, the handler reports the error and the form
            // stays open.
            e.Cancel = CancelForUnsavedChanges();
        }

        private void btnSave_Click(object sender, EventArgs e)
        {
            try
            {
                m_Progress.Visible = true;

                // The actions menu, splitter, arrow buttons and Save/Close are disabled while the
                // transaction is open, so no move, close or second save can start; the finally
                // block turns them back on.
                m_mnuActions.Enabled = false;
                m_Splitter.Enabled = false;
                m_btnLeft.Enabled = false;
                m_btnRight.Enabled = false;
                btnSave.Enabled = false;
                btnClose.Enabled = false;
                m_lblStatusText.Text = m_sSavingChanges.Value;
                Cursor = Cursors.WaitCursor;
                Refresh();

                using (ClientDatabaseConnection dbConnection = new ClientDatabaseConnection())
                {
                    using (TransactionalBlock mainTransaction = new TransactionalBlock(dbConnection))
                    {
                        NGWebIMHPracticeComplaintCollection complaints = IMHPractice.GetPracticeComplaints();
                        // SaveProgress is the progress callback. When Save returns false, Export
                        // and Complete are skipped and m_ChangesFlag stays set.
                        if (complaints.Save(dbConnection, this.Session.CurrentUser, SaveProgress))
                        {
                            complaints.Export(dbConnection, this.Session.CurrentUser);
                            // Complete is reached only after Save returns true and Export returns
                            // without throwing; otherwise the transaction block is disposed
                            // uncompleted.
                            mainTransaction.Complete();

                            // The flag is cleared only once Complete has been called.
                            m_ChangesFlag = false;
                        }
                    }
                }
            }
            catch (Exception exc)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(exc);
            }
            finally
            {
                m_Progress.Visible = false;

                m_mnuActions.Enabled = true;
                m_Splitter.Enabled = true;
                m_btnLeft.Enabled = true;
                m_btnRight.Enabled = true;
                btnSave.Enabled = true;
                btnClose.Enabled = true;
                m_lblStatusText.Text = m_sChangesSaved.Value;
                Cursor = Cursors.Default;
                Refresh();
            }
        }

        /// <summary>
        /// Copies percentComplete straight into the progress bar, so a call with 40 shows the bar
        /// at 40, and returns true on every call.
        /// </summary>
        private bool SaveProgress(int percentComplete, string message)
        {
            m_Progress.Visible = true;
            m_Progress.Value = percentComplete;
            m_Progress.Invalidate();

            return true;
        }


        private void btnClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        private void IMH_DataLoaded(object sender, EventArgs e)
        {
            // The sender is matched by reference against each tree. Calls after both flags are set
            // simply repeat the enabling below.
            if (sender == IMHMaster)
            {
                m_MasterLoaded = true;
            }
            else if (sender == IMHPractice)
            {
                m_PracticeLoaded = true;
            }

            // If both trees are loaded, then we can enable the 
            // treeviews, buttons, etc.
            //
            if (m_MasterLoaded && m_PracticeLoaded)
            {
                IMHMaster.Enabled = true;
                IMHPractice.Enabled = true;
                btnSave.Enabled = true;
                btnClose.Enabled = true;
                this.Cursor = Cursors.Default;
            }
        }

        private void m_mnuAdd_Click(object sender, EventArgs e)
        {
            // Nothing is moved when SelectedId is -1. Add moves the master node to the practice
            // tree, and Remove below moves it the other way.
            if (IMHMaster.SelectedId != -1)
                IMHMaster.MoveSelectedNodeTo(IMHPractice);

            m_ChangesFlag = true;
        }

        private void m_mnuRemove_Click(object sender, EventArgs e)
        {
            if (IMHPractice.SelectedId != -1)
                IMHPractice.MoveSelectedNodeTo(IMHMaster);

            m_ChangesFlag = true;
        }

        private void m_btnRight_Click(object sender, EventArgs e)
        {
            if (IMHMaster.SelectedId != -1)
            {
                this.Cursor = Cursors.WaitCursor;
                // Layout is suspended around the move so the form lays out once after it rather
                // than during it.
                this.SuspendLayout();
                IMHMaster.MoveSelectedNodeTo(IMHPractice);
                this.ResumeLayout();
                this.Cursor = Cursors.Default;
            }
            m_ChangesFlag = true;
        }

        private void m_btnLeft_Click(object sender, EventArgs e)
        {
            if (IMHPractice.SelectedId != -1)
            {
                this.Cursor = Cursors.WaitCursor;
                this.SuspendLayout();
                IMHPractice.MoveSelectedNodeTo(IMHMaster);
                this.ResumeLayout();
                this.Cursor = Cursors.Default;
            }
            m_ChangesFlag = true;
        }

        private void m_Splitter_SplitterMoved(object sender, SplitterEventArgs e)
        {
            // The split position is mapped from splitter coordinates to screen coordinates and
            // then to m_pnlFormBottom coordinates, so the arrow buttons on that panel line up with
            // the splitter.
            System.Drawing.Point point = new System.Drawing.Point(e.SplitX, e.SplitY);
            point = m_Splitter.PointToScreen(point);
            point = m_pnlFormBottom.PointToClient(point);

            // With point.X 300, SplitterWidth 4 and a 30-pixel left button, the right button's
            // Left is 300 + 2 + 1 = 303. The left button's Left is 300 - 2 - 1 - 30 = 267, so the
            // two buttons sit on either side of the bar.
            m_btnRight.Left = (point.X + (m_Splitter.SplitterWidth / 2)) + 1;
            m_btnLeft.Left = (point.X - (m_Splitter.SplitterWidth / 2)) - 1 - m_btnLeft.Width;
        }

    }
}
