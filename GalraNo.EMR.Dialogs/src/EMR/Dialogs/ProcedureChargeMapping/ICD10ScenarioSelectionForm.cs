/*
 * A dialog that takes an ICD-9 code, has ICD10ScenariosControl load that code's scenarios on Load,
 * and lets the user pick one. The OK button carries DialogResult.OK, so the click handler resets
 * DialogResult to None to keep the form open when no scenario is checked, or when the checked
 * scenario has a section with nothing chosen. When the choice is valid, SelectedData holds the
 * items from GetSelectedCodes. If the dialog is cancelled, SelectedData stays null.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ProcedureChargeMapping
{
    public class ICD10ScenarioSelectionForm : System.Windows.Forms.Form
    {
        private System.ComponentModel.IContainer components;

        private ICD10ScenariosControl icd10ScenariosControl1;
        private Button btnOK;
        private Button btnCancel;

        private List<CodeItem> m_selecedData;
        public List<CodeItem> SelectedData 
        {
            get { return m_selecedData; }
        }

        private string m_icd9code = string.Empty;
        private List<Code> m_Codes = new List<Code>();
        public ICD10ScenarioSelectionForm(string icd9code)
        {
            InitializeComponent();
            m_icd9code = icd9code;
        }

        private void ICD10ScenarioSelectionForm_Load(object sender, EventArgs e)
        {
            // Prefixes the designer caption, so the code "123" gives "Convert (123) ICD9 to ICD 10
            // Scenarios".
            Text = "Convert (" + m_icd9code + ") " + Text;
            icd10ScenariosControl1.FillScenarios(m_icd9code);
        }

        private void ICD10ScenarioSelectionForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            icd10ScenariosControl1.Dispose();
            Dispose();
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                // Selected is -1 when no scenario checkbox is checked.
                var selected = icd10ScenariosControl1.Selected;
                if (selected == -1) 
                {
                    MessageBox.Show("Please select a scenario");
                    DialogResult = DialogResult.None;// Cancel form closing
                    return;
                }

                // The row is read back from the scenarios control's current selection.
                var hCodes = icd10ScenariosControl1.GetScenarioByIndex(selected);
                if (!hCodes.AllCodesChecked)
                {
                    MessageBox.Show("Please ensure that all codes have been selected for this scenario");
                    DialogResult = DialogResult.None;// Cancel form closing
                    return;
                }

                // This is stored before the click finishes, so the OK result closes the form with
                // SelectedData already set.
                m_selecedData = hCodes.GetSelectedCodes();

            }
            catch (Exception ex) { CatchHandler(ex); }
        }

        /// <summary>
        /// Frame 1 is the calling method, so the message box names where the exception was caught,
        /// then gives its message.
        /// </summary>
        private void CatchHandler(System.Exception eEx)
        {
            string strLog = string.Empty;
            System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace();
            if (st.FrameCount >= 1 && st.GetFrame(1) != null)
            {
                System.Reflection.MethodBase mb = st.GetFrame(1).GetMethod();
                strLog = "Namespace: " + mb.DeclaringType.FullName + "\nFuntion: " + mb.Name;
            }
            if (eEx == null)
            {
                MessageBox.Show(strLog + ": No Message");
                return;
            }

            string errmsg = eEx.Message;
            MessageBox.Show(strLog + "\n" + errmsg);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #region Windows Form Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnOK = new System.Windows.Forms.Button();
            this.btnCancel = new System.Windows.Forms.Button();
            this.icd10ScenariosControl1 = new GalraNo.EMR.Dialogs.ProcedureChargeMapping.ICD10ScenariosControl();
            this.SuspendLayout();
            // 
            // btnOK
            // 
            this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(607, 635);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 23);
            this.btnOK.TabIndex = 3;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // btnCancel
            // 
            this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancel.Location = new System.Drawing.Point(688, 635);
            this.btnCancel.Name = "btnCancel";
            this.btnCancel.Size = new System.Drawing.Size(75, 23);
            this.btnCancel.TabIndex = 4;
            this.btnCancel.Text = "Cancel";
            this.btnCancel.UseVisualStyleBackColor = true;
            // 
            // icd10ScenariosControl1
            // 
            this.icd10ScenariosControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.icd10ScenariosControl1.AutoScroll = true;
            this.icd10ScenariosControl1.Font = new System.Drawing.Font("Arial", 9F);
            this.icd10ScenariosControl1.ForeColor = System.Drawing.Color.Black;
            this.icd10ScenariosControl1.Location = new System.Drawing.Point(12, 12);
            this.icd10ScenariosControl1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.icd10ScenariosControl1.Name = "icd10ScenariosControl1";
            this.icd10ScenariosControl1.Size = new System.Drawing.Size(751, 610);
            this.icd10ScenariosControl1.TabIndex = 0;
            // 
            // ICD10ScenarioSelectionForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(775, 666);
            this.Controls.Add(this.btnCancel);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.icd10ScenariosControl1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow;
            this.Name = "ICD10ScenarioSelectionForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "ICD9 to ICD 10 Scenarios";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.ICD10ScenarioSelectionForm_FormClosing);
            this.Load += new System.EventHandler(this.ICD10ScenarioSelectionForm_Load);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
