/*
 * Shows a medication concept's name and its therapeutic class as two clickable rows, each with a
 * bullet panel, and lets the user pick one of the two levels. UpdateData fills both labels from
 * the model. A click on a label or on its bullet goes through VisualizeSelection, which bolds the
 * chosen row, fills its bullet and then raises HeirarchyItemSelected. Mouse enter and leave
 * handlers move one shared SelectionPanel behind the hovered row, tint that row's controls, and
 * later hide the panel again.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Properties;

namespace GalraNo.EMR.Dialogs.Medications.View
{
  
    public partial class MedMaint_MedConceptDescription : UserControl, IMedMaintMedDefaultsDescriptionView, IView
    {
        public MedMaint_MedConceptDescription()
        {
            InitializeComponent();
        }

        public void UpdateData(IMedMaint_EditMedDefaultModel values, bool bIsDirty)
        {
            // A trailing asterisk marks unsaved changes, so the name "Aspirin" with bIsDirty true
            // shows as "Aspirin*".
            string sText = string.Format("{0}{1}", values.MedConceptName, bIsDirty? "*" : "");
            lblName.Text = sText;

            if (values.ETC == null || string.IsNullOrEmpty(values.ETC.Name))
            {
                // With no class name, a negative Id shows "User-Defined Medication" and an Id of 0
                // or above shows the not-found text.
                lblETC.Text = values.Id < 0 ? "User-Defined Medication" : "No Enhanced Therapeutic Class Found";
            }
            else
            {
                lblETC.Text = values.ETC.Name;
            }           
        }

        /// <summary>
        /// The box has only an OK button, so this always returns true once it closes.
        /// </summary>
        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            return true;
        }
        public event EventHandler<MedDefaultDescriptionEventArgs> HeirarchyItemSelected;

        protected virtual void OnHeirarchyItemSelected(MedDefaultDescriptionEventArgs e)
        {
            // The null check avoids a NullReferenceException when nothing has subscribed.
            if (HeirarchyItemSelected != null)
            {
                HeirarchyItemSelected(this, e);
            }
        }
        /// <summary>
        /// Label and bullet handlers come in pairs: both name controls select MedCon, and both
        /// class controls select ETC.
        /// </summary>
        private void lblName_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblName, MedicationDefaultTypeEnum.MedCon);
        }

        private void lblETC_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblETC, MedicationDefaultTypeEnum.ETC);
        }

        private void ETCPanel_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblETC, MedicationDefaultTypeEnum.ETC);
        }

        private void NamePanel_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblName, MedicationDefaultTypeEnum.MedCon);
        }

        private void NamePanel_MouseEnter(object sender, EventArgs e)
        {
            // Only the bullet handlers switch the cursor, because the labels already use the hand
            // cursor from the designer.
            Cursor = Cursors.Hand;
            ShowHighlightBar(NamePanel, lblName, lblNameArrow);
        }

        private void NamePanel_MouseLeave(object sender, EventArgs e)
        {
            Cursor = Cursors.Default;
            HideHighlightBar(NamePanel, lblName, lblNameArrow);
        }

        private void ETCPanel_MouseEnter(object sender, EventArgs e)
        {
            Cursor = Cursors.Hand;
            ShowHighlightBar(ETCPanel, lblETC);
        }

        private void ETCPanel_MouseLeave(object sender, EventArgs e)
        {
            Cursor = Cursors.Default;
            HideHighlightBar(ETCPanel, lblETC);
        }
        private void lblName_MouseEnter(object sender, EventArgs e)
        {
            ShowHighlightBar(NamePanel, lblName, lblNameArrow);
        }
        private void lblName_MouseLeave(object sender, EventArgs e)
        {
            HideHighlightBar(NamePanel, lblName, lblNameArrow);
        }
        private void lblETC_MouseEnter(object sender, EventArgs e)
        {
            ShowHighlightBar(ETCPanel, lblETC);
        }
        private void lblETC_MouseLeave(object sender, EventArgs e)
        {
            HideHighlightBar(ETCPanel, lblETC);
        }

        private void ShowHighlightBar(Panel bulletPanel, Label label, Label arrowLabel = null)
        {
            // The guard leaves a bar that is already showing where it is, rather than moving or
            // resizing it.
            if (!SelectionPanel.Visible)
            {
                SelectionPanel.Location = new Point(bulletPanel.Location.X, label.Location.Y);
                SelectionPanel.Height = label.Height;
                // The bar runs from the bullet to the label's right edge. With designer sizes for
                // the name row, 43 + 341 - 2 gives 382.
                SelectionPanel.Width = (label.Location.X + label.Width) - bulletPanel.Location.X;
                SelectionPanel.Visible = true;
                // SelectionPanel is added last in the designer, so it sits behind the other
                // controls. Giving the row's controls its colour makes the bar look continuous.
                label.BackColor = SelectionPanel.BackColor;
                bulletPanel.BackColor = SelectionPanel.BackColor;
                if(arrowLabel != null)
                    arrowLabel.BackColor = SelectionPanel.BackColor;
            } 
        }

        private void HideHighlightBar(Panel bulletPanel, Label label, Label arrowLabel = null)
        {
            // This hides the bar and resets the colours to SystemColors.Control no matter which
            // row showed it.
            SelectionPanel.Visible = false;
            label.BackColor = SystemColors.Control;
            bulletPanel.BackColor = SystemColors.Control;
            if(arrowLabel != null)
                arrowLabel.BackColor = SystemColors.Control;
        }

        private void VisualizeSelection(object sender, MedicationDefaultTypeEnum typeClicked)
        {
            // The fonts and bullets are updated before the event is raised, so subscribers see the
            // new selection state.
            SetHighlightedControl(sender);   
            OnHeirarchyItemSelected(new MedDefaultDescriptionEventArgs { TypeThatWasClicked = typeClicked}); 
        }

        private void SetHighlightedControl(object sender)
        {
            // New Font objects are built from the current ones: the clicked label becomes bold and
            // the other becomes italic.
            lblName.Font = sender == lblName ? new Font(lblName.Font, FontStyle.Bold) : new Font(lblName.Font, FontStyle.Italic);
            lblETC.Font = sender == lblETC ? new Font(lblETC.Font, FontStyle.Bold) : new Font(lblETC.Font, FontStyle.Italic);
            
            //Don't show the panel if there is no text in the label
            if (lblName.Text.Length > 0)
                NamePanel.Visible = true;
            else                
                NamePanel.Visible = false;

            // A bullet is hidden while its label's text is empty.
            if (lblETC.Text.Length > 0)
                ETCPanel.Visible = true;
            else
                ETCPanel.Visible = false;

            // Set the bullets
            NamePanel.BackgroundImage = sender == lblName ? Resources.SolidBullet : Resources.EmptyBullet;
            // Only the clicked row gets the solid bullet; the other row goes back to the empty
            // one.
            ETCPanel.BackgroundImage = sender == lblETC ? Resources.SolidBullet : Resources.EmptyBullet;
        }
    }
}
