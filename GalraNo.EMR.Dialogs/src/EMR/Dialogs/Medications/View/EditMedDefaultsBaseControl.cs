using System;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Dialogs.Medications.Model;
using GalraNo.EMR.Dialogs.Medications.Presenter;

namespace GalraNo.EMR.Dialogs.Medications.View
{
    /// <summary>
    /// The defaults editor of a drug, a drug concept or a drug class: the description view above, then the default
    /// quantity, refills, sig, dispense-as-written and hidden flags; each change goes to the presenter, which checks it.
    /// A specialised editor (the state DEA regulations) is added below it where the level has one.
    /// </summary>
    public class EditMedDefaultsBaseControl : UserControl, IMedMaintMedDefaultsView
    {
        private readonly MedMaint_MedDefaultsPresenter m_presenter;
        private readonly Panel pnlDescription;
        private readonly TextBox txtQuantity;
        private readonly NumericUpDown numRefills;
        private readonly ComboBox cboSig;
        private readonly CheckBox chkDAW;
        private readonly CheckBox chkHidden;
        private readonly Label lblOff;
        private readonly Panel pnlSpecialized;
        private bool m_loading;
        private IMedMaint_EditMedDefaultModel m_model;

        public EditMedDefaultsBaseControl(MedMaint_MedDefaultsPresenter presenter)
        {
            m_presenter = presenter;
            pnlDescription = new Panel { Dock = DockStyle.Top, Height = 60 };
            TableLayoutPanel fields = new TableLayoutPanel { Dock = DockStyle.Top, ColumnCount = 2, Height = 150 };
            txtQuantity = new TextBox { Width = 120 };
            numRefills = new NumericUpDown { Minimum = 0, Maximum = 99, Width = 60 };
            cboSig = new ComboBox { Width = 300, DropDownStyle = ComboBoxStyle.DropDown };
            chkDAW = new CheckBox { Text = "Dispense as written", AutoSize = true };
            chkHidden = new CheckBox { Text = "Hidden", AutoSize = true };
            fields.Controls.Add(new Label { Text = "Quantity", AutoSize = true }, 0, 0);
            fields.Controls.Add(txtQuantity, 1, 0);
            fields.Controls.Add(new Label { Text = "Refills", AutoSize = true }, 0, 1);
            fields.Controls.Add(numRefills, 1, 1);
            fields.Controls.Add(new Label { Text = "Default Sig", AutoSize = true }, 0, 2);
            fields.Controls.Add(cboSig, 1, 2);
            fields.Controls.Add(chkDAW, 1, 3);
            fields.Controls.Add(chkHidden, 1, 4);
            lblOff = new Label { Dock = DockStyle.Top, ForeColor = Color.DarkRed, Visible = false, Height = 22 };
            pnlSpecialized = new Panel { Dock = DockStyle.Fill };
            Controls.Add(pnlSpecialized);
            Controls.Add(fields);
            Controls.Add(lblOff);
            Controls.Add(pnlDescription);

            txtQuantity.Leave += (s, e) => { if (!m_loading) m_presenter.QuantityChanged(txtQuantity.Text); };
            numRefills.ValueChanged += (s, e) => { if (!m_loading) m_presenter.RefillsChanged((int)numRefills.Value); };
            cboSig.TextChanged += (s, e) => { if (!m_loading) m_presenter.DefaultSigChanged(cboSig.Text); };
            chkDAW.CheckedChanged += (s, e) => { if (!m_loading) m_presenter.DAWChanged(chkDAW.Checked); };
            chkHidden.CheckedChanged += (s, e) => { if (!m_loading) m_presenter.HiddenChanged(chkHidden.Checked); };
        }

        /// <summary>Shows the model's defaults (the hidden flag only where the level can be hidden).</summary>
        public IMedMaint_EditMedDefaultModel ModelData
        {
            set
            {
                m_model = value;
                m_loading = true;
                try
                {
                    if (cboSig.Items.Count == 0)
                    {
                        foreach (SigInfo sig in m_presenter.GetSIGList() ?? new System.Collections.Generic.List<SigInfo>())
                            cboSig.Items.Add(sig.SigDesc);
                    }
                    txtQuantity.Text = value.Quantity;
                    numRefills.Value = Math.Max(numRefills.Minimum, Math.Min(numRefills.Maximum, value.Refills));
                    cboSig.Text = value.DefaultSig;
                    chkDAW.Checked = value.DispenseAsWritten;
                    chkHidden.Visible = value.IsHideable;
                    chkHidden.Checked = value.IsHidden;
                }
                finally
                {
                    m_loading = false;
                }
            }
        }

        public bool IsNewRecord
        {
            get { return m_model == null || !m_model.DefaultExists; }
        }

        public void AddEditorToPanel(Control panel)
        {
            Dock = DockStyle.Fill;
            panel.Controls.Add(this);
        }

        public void SetDescriptionView(IMedMaintMedDefaultsDescriptionView view)
        {
            pnlDescription.Controls.Clear();
            Control control = view as Control;
            if (control != null)
            {
                control.Dock = DockStyle.Fill;
                pnlDescription.Controls.Add(control);
            }
        }

        public void SetSpecializedEditorView(IEditorView view)
        {
            pnlSpecialized.Controls.Clear();
            Control control = view as Control;
            if (control != null)
            {
                control.Dock = DockStyle.Fill;
                pnlSpecialized.Controls.Add(control);
            }
        }

        /// <summary>Shows why the level cannot be edited and locks the fields.</summary>
        public void TurnOffEditor(string sReason)
        {
            lblOff.Text = sReason;
            lblOff.Visible = true;
            EnableEditorControls(false);
        }

        /// <summary>The fields take their values as they change; the quantity is passed on here in case it still has the focus.</summary>
        public void SaveModelData()
        {
            if (m_model != null && txtQuantity.Text != m_model.Quantity)
                m_presenter.QuantityChanged(txtQuantity.Text);
        }

        public void EnableEditorControls(bool bEnable)
        {
            txtQuantity.Enabled = numRefills.Enabled = cboSig.Enabled = chkDAW.Enabled = chkHidden.Enabled = bEnable;
        }

        public void ProcessDirtyFlag(bool bIsDirty)
        {
        }

        public bool ShowMessageToUser(string sMessage, string sCaption = "", MessageBoxIcon Image = MessageBoxIcon.Hand)
        {
            MessageBox.Show(sMessage, sCaption, MessageBoxButtons.OK, Image);
            return true;
        }
    }
}
