/*
 * Shows a medication default as three stacked levels (therapeutic class, med concept, medication
 * name), with brand, generic, form and DEA class details below, and lets the user pick a level. A
 * presenter pushes data in through UpdateData, which also caches the active NDC ids that the link
 * later lists. Entering or leaving a level's label or its bullet panel moves the single shared
 * SelectionPanel behind that row as a hover bar. Clicking a level bolds its label, fills its
 * bullet and raises HeirarchyItemSelected with the level that was chosen.
 */
#region

using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Properties;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

#endregion

namespace GalraNo.EMR.Dialogs.Medications.View
{
    /// <summary>
    ///     Class providing an encapsulated "tree" view of the hiearchy of medication default data. This user control provides
    ///     a summary
    ///     of medication default name, med concept, ett and ndc.
    ///     It presents this summary information in the following format:
    ///     ---MED DEFAULT-----------------------------------------------------------
    ///     MED CONCEPT (ALIAS)
    ///     ETT (ALIAS)
    /// </summary>
    public partial class MedMaint_MedicationDescription : UserControl, IMedMaintMedDefaultsDescriptionView, IView
    {
        //Private Variables--------------------------------------
        private List<string> _lstNdcIds;

        #region Constructor

        /// <summary>
        ///     The constructor. Doesn't do much at all.
        /// </summary>
        public MedMaint_MedicationDescription()
        {
            // Builds the child controls and wires their click and hover handlers. It must run
            // before UpdateData or any handler touches the labels.
            InitializeComponent();
        }

        #endregion

        #region IMedMaint_EditMedDefaultsDescriptionView Members (MVP Pattern)

        /// <summary>
        ///     Event handler for heirarchy item elements (med concept or ett) being selected by the user.
        /// </summary>
        public event EventHandler<MedDefaultDescriptionEventArgs> HeirarchyItemSelected;

        /// <summary>
        /// Fills every label from the model. The brand, generic, form, DEA and NDC fields are
        /// refreshed only when the default is a Medication, so for other types they keep whatever
        /// the last Medication update left.
        /// </summary>
        public void UpdateData(IMedMaint_EditMedDefaultModel values, bool bIsDirty)
        {
            // Appends "*" when there are unsaved changes. For example, name "Aspirin" with
            // bIsDirty true shows "Aspirin*".
            var sDirtyIndicator = string.Format("{0}{1}", values.MedicationName, bIsDirty ? "*" : "");
            lblMedName.Text = sDirtyIndicator;
            lblMedConcept.Text = values.MedConceptName;
            // When there is no class name, a negative Id selects the user-defined wording and any
            // other Id the not-found wording.
            if (values.ETC == null || values.ETC.Name.Equals(string.Empty))
            {
                lblETC.Text = values.Id < 0 ? "User-Defined Medication" : "Enhanced Therapeutic Class not found";
            }
            else
            {
                lblETC.Text = values.ETC.Name;
            }

            if (values.MedDefaultType == MedicationDefaultTypeEnum.Medication)
            {
                // Reads the medication record from the concrete edit model, since the interface
                // does not expose it.
                var medData = ((MedMaint_EditMedDefaultsModel) values).Medication;
                lblBrand.Text = medData.BrandName;
                lblGeneric.Text = medData.GenericName;
                lblForm.Text = medData.PrescribeData.Form;

                int iDeaClass;
                try
                {
                    // Any conversion failure falls through to -1, so a bad DeaId still produces a
                    // description call instead of an exception.
                    iDeaClass = Convert.ToInt32(medData.DeaId);
                }
                catch
                {
                    iDeaClass = -1;
                }

                lblDeaClass.Text = DeaClassHelper.GetDeaClassDescription(iDeaClass);

                // Cached for linkNDCs_LinkClicked and replaced on each Medication update.
                _lstNdcIds = medData.GetAllActiveNdcIds();
            }
        }

        /// <summary>
        /// Blocks until the user dismisses the single OK button, then returns true regardless of
        /// which icon was used.
        /// </summary>
        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Stop)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            return true;
        }

        /// <summary>
        ///     Shows the user the active NDC identifiers of the medication.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void linkNDCs_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            // The list is still null if UpdateData has not yet run for a Medication default, so
            // both null and empty give the same notice.
            if (_lstNdcIds == null || _lstNdcIds.Count == 0)
            {
                MessageBox.Show("There are no active NDC Identifiers for this medication.", "NDC Identifiers",
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            var ndcs = new ItemListMessageBox();
            ndcs.Show("NDC Identifiers", "NDC Identifiers", _lstNdcIds);
        }

        #endregion

        /// <summary>
        ///     Raises the application event that should occur when a heirarchy item is selected
        ///     by the user. The event raised contains information sufficient for the controlling
        ///     presenter to make manipulate the UI.
        /// </summary>
        /// <param name="e"></param>
        protected virtual void OnHeirarchyItemSelected(MedDefaultDescriptionEventArgs e)
        {
            // The delegate is null when nothing has subscribed, so raising it unchecked would
            // throw.
            if (HeirarchyItemSelected != null)
                HeirarchyItemSelected(this, e);
        }

        /// <summary>
        ///     Shows the user which portion of the heirarchy they've selected.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lblMedConcept_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblMedConcept, MedicationDefaultTypeEnum.MedConcept);
        }

        /// <summary>
        ///     Shows the user which portion of the heirarchy they've selected.
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void lblETC_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblETC, MedicationDefaultTypeEnum.Ett);
        }

        /// <summary>
        /// Clicking the label or its bullet panel (below) passes the label itself as the sender.
        /// SetHighlightedControl compares by reference against the three labels, so both clicks
        /// mark the same row.
        /// </summary>
        private void lbMedName_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblMedName, MedicationDefaultTypeEnum.Medication);
        }

        private void MedNamePanel_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblMedName, MedicationDefaultTypeEnum.Medication);
        }

        private void MedConceptPanel_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblMedConcept, MedicationDefaultTypeEnum.MedConcept);
        }

        private void ETCPanel_Click(object sender, EventArgs e)
        {
            VisualizeSelection(lblETC, MedicationDefaultTypeEnum.Ett);
        }

        private void MedNamePanel_MouseEnter(object sender, EventArgs e)
        {
            // The panels set no cursor of their own, so changing the control's cursor is what
            // makes the bullet show a hand. The labels already have a hand cursor set in the
            // designer.
            Cursor = Cursors.Hand;
            ShowHighlightBar(MedNamePanel, lblMedName, lblMedNameArrow);
        }

        private void MedNamePanel_MouseLeave(object sender, EventArgs e)
        {
            Cursor = Cursors.Default;
            HideHighlightBar(MedNamePanel, lblMedName, lblMedNameArrow);
        }

        private void lblMedName_MouseEnter(object sender, EventArgs e)
        {
            ShowHighlightBar(MedNamePanel, lblMedName, lblMedNameArrow);
        }

        private void lblMedName_MouseLeave(object sender, EventArgs e)
        {
            HideHighlightBar(MedNamePanel, lblMedName, lblMedNameArrow);
        }

        private void MedConceptPanel_MouseEnter(object sender, EventArgs e)
        {
            Cursor = Cursors.Hand;
            ShowHighlightBar(MedConceptPanel, lblMedConcept, lblMedConceptArrow);
        }

        private void MedConceptPanel_MouseLeave(object sender, EventArgs e)
        {
            Cursor = Cursors.Default;
            HideHighlightBar(MedConceptPanel, lblMedConcept, lblMedConceptArrow);
        }

        private void lblMedConcept_MouseEnter(object sender, EventArgs e)
        {
            ShowHighlightBar(MedConceptPanel, lblMedConcept, lblMedConceptArrow);
        }

        private void lblMedConcept_MouseLeave(object sender, EventArgs e)
        {
            HideHighlightBar(MedConceptPanel, lblMedConcept, lblMedConceptArrow);
        }

        private void ETCPanel_MouseEnter(object sender, EventArgs e)
        {
            Cursor = Cursors.Hand;
            // The class row has no arrow label, so null is passed and the colour step for it is
            // skipped.
            ShowHighlightBar(ETCPanel, lblETC, null);
        }

        private void ETCPanel_MouseLeave(object sender, EventArgs e)
        {
            Cursor = Cursors.Default;
            HideHighlightBar(ETCPanel, lblETC, null);
        }

        private void lblETC_MouseEnter(object sender, EventArgs e)
        {
            ShowHighlightBar(ETCPanel, lblETC, null);
        }

        private void lblETC_MouseLeave(object sender, EventArgs e)
        {
            HideHighlightBar(ETCPanel, lblETC, null);
        }

        /// <summary>
        /// Sizes SelectionPanel to span from the bullet's left edge to the label's right edge at
        /// the label's height. For example, MedNamePanel at x=2 and lblMedName at x=66 with width
        /// 339 give a bar at (2,55), 403 wide and 39 high. SelectionPanel was added to Controls
        /// last, so it sits behind the other controls. The label, bullet and arrow therefore take
        /// its back colour so the row reads as one bar.
        /// </summary>
        private void ShowHighlightBar(Panel bulletPanel, Label label, Label arrowLabel)
        {
            // we need to know if the user moves over the panel, so 
            // we draw a panel as well as a highlight
            if (!SelectionPanel.Visible)
            {
                // If the bar is already showing it is left where it is, so a second enter event
                // cannot move it to another row.
                SelectionPanel.Location = new Point(bulletPanel.Location.X, label.Location.Y);
                SelectionPanel.Height = label.Height;
                SelectionPanel.Width = label.Location.X + label.Width - bulletPanel.Location.X;
                SelectionPanel.Visible = true;
                label.BackColor = SelectionPanel.BackColor;
                bulletPanel.BackColor = SelectionPanel.BackColor;
                if (arrowLabel != null)
                {
                    arrowLabel.BackColor = SelectionPanel.BackColor;
                }
            }
        }

        /// <summary>
        /// Always hides the bar and resets the row's colours to SystemColors.Control, whichever row
        /// the bar was on.
        /// </summary>
        private void HideHighlightBar(Panel bulletPanel, Label label, Label arrowLabel)
        {
            SelectionPanel.Visible = false;
            label.BackColor = SystemColors.Control;
            bulletPanel.BackColor = SystemColors.Control;
            if (arrowLabel != null)
            {
                arrowLabel.BackColor = SystemColors.Control;
            }

        }

        /// <summary>
        /// Restyles the rows first and raises the event afterwards, so a subscriber already sees
        /// the new selection drawn.
        /// </summary>
        private void VisualizeSelection(Object sender, MedicationDefaultTypeEnum typeClicked)
        {
            SetHighlightedControl(sender);

            // bubble event to user (e.g. parent control)
            OnHeirarchyItemSelected(new MedDefaultDescriptionEventArgs {TypeThatWasClicked = typeClicked});
        }

        /// <summary>
        ///     A helper method to visualize the selection user the user in this control.
        /// </summary>
        /// <param name="sender"></param>
        private void SetHighlightedControl(object sender)
        {
            // new Font(font, style) replaces the whole style. The picked label becomes bold only,
            // and the other two become italic only, even lblMedName, which starts bold.
            lblMedName.Font = (sender == lblMedName)
                ? new Font(lblMedName.Font, FontStyle.Bold)
                : new Font(lblMedName.Font, FontStyle.Italic);
            lblMedConcept.Font = (sender == lblMedConcept)
                ? new Font(lblMedConcept.Font, FontStyle.Bold)
                : new Font(lblMedConcept.Font, FontStyle.Italic);
            lblETC.Font = (sender == lblETC)
                ? new Font(lblETC.Font, FontStyle.Bold)
                : new Font(lblETC.Font, FontStyle.Italic);

            // A bullet is hidden when its label has no text, so an empty level shows no clickable
            // marker.
            if (lblMedName.Text.Length > 0)
            {
                MedNamePanel.Visible = true;
            }
            else
            {
                MedNamePanel.Visible = false;
            }

            if (lblMedConcept.Text.Length > 0)
            {
                MedConceptPanel.Visible = true;
            }
            else
            {
                MedConceptPanel.Visible = false;
            }

            if (lblETC.Text.Length > 0)
            {
                ETCPanel.Visible = true;
            }
            else
            {
                ETCPanel.Visible = false;
            }

            // Only the bullet of the picked row gets the solid image, and the other two are reset
            // to empty.
            MedNamePanel.BackgroundImage = (sender == lblMedName) ? Resources.SolidBullet : Resources.EmptyBullet;
            MedConceptPanel.BackgroundImage = (sender == lblMedConcept) ? Resources.SolidBullet : Resources.EmptyBullet;
            ETCPanel.BackgroundImage = (sender == lblETC) ? Resources.SolidBullet : Resources.EmptyBullet;
        }

        protected override void Dispose(bool disposing)
        {
            // components holds designer-created components and is disposed only on an explicit
            // dispose, not from a finalizer.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
    }
}
