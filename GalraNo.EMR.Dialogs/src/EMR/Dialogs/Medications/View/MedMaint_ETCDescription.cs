using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Model;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    /// <summary>
    /// The description of a drug class (ETC) whose defaults are edited: the class name (marked "*" when changed).
    /// Clicking it selects the class level (as the concept description's class line does).
    /// </summary>
    public class MedMaint_ETCDescription : UserControl, IMedMaintMedDefaultsDescriptionView, IView
    {
        private readonly Label lblETC;

        public MedMaint_ETCDescription()
        {
            lblETC = new Label { Dock = DockStyle.Top, AutoSize = false, Height = 24, Font = new Font(Font, FontStyle.Bold), Cursor = Cursors.Hand };
            lblETC.Click += (s, e) => OnHeirarchyItemSelected(new MedDefaultDescriptionEventArgs { TypeThatWasClicked = MedicationDefaultTypeEnum.ETC });
            Controls.Add(lblETC);
        }

        public event EventHandler<MedDefaultDescriptionEventArgs> HeirarchyItemSelected;

        public void UpdateData(IMedMaint_EditMedDefaultModel values, bool bIsDirty)
        {
            string name = values.ETC == null || string.IsNullOrEmpty(values.ETC.Name) ? "No Enhanced Therapeutic Class Found" : values.ETC.Name;
            lblETC.Text = name + (bIsDirty ? "*" : "");
        }

        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Error)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            return true;
        }

        protected virtual void OnHeirarchyItemSelected(MedDefaultDescriptionEventArgs e)
        {
            if (HeirarchyItemSelected != null)
                HeirarchyItemSelected(this, e);
        }
    }
}
