/*
 * A user control showing one scenario: a checkbox heading above a top-down flow panel that holds
 * one ICDCodeSectionControl for each Code passed to AddCodes. Each section added to the panel is
 * titled "Code n" by the ControlAdded handler. Whenever the control resizes, every section is
 * stretched to the control's width less 30 pixels. AllCodesChecked and GetSelectedCodes both read
 * each section's checked index and treat -1 as nothing chosen, so callers test the first before
 * taking the second's list. Code only holds the list of CodeItem values that a section is filled
 * with.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ProcedureChargeMapping
{
    public class ICD10ScenarioControl : System.Windows.Forms.UserControl
    {
        public FlowLayoutPanel flowLayoutPanel1;
        public CheckBox ckScenario;
        private System.ComponentModel.Container components = null;

        public ICD10ScenarioControl()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

            // Growing and then shrinking by one pixel raises SizeChanged twice, so the width
            // handler runs after the designer layout is in place; setting the same size again
            // would raise nothing.
            Size = new Size(Width + 1, Height + 1);
            Size = new Size(Width - 1, Height - 1);
        }

        /// <summary>
        /// Sets each section to Width - 30, so a 400-pixel control gives 370-pixel sections.
        /// AutoScroll is off and panel layout is suspended during the pass, so the panel lays out
        /// once at the end. With no sections it returns before touching AutoScroll, and any
        /// exception is swallowed.
        /// </summary>
        private void ICD10ComboScenarioControl_SizeChanged(object sender, EventArgs e)
        {
            try
            {
                if (flowLayoutPanel1.Controls.Count == 0) return;
                AutoScroll = false;
                flowLayoutPanel1.SuspendLayout();

                for (int c = flowLayoutPanel1.Controls.Count - 1; c >= 0; c--)
                {
                    flowLayoutPanel1.Controls[c].Width = Width - 30;
                }

                flowLayoutPanel1.ResumeLayout();
                AutoScroll = true;
            }
            catch (Exception) { }
        }

        private void flowLayoutPanel1_ControlAdded(object sender, ControlEventArgs e)
        {
            try
            {
                ICDCodeSectionControl icd = (ICDCodeSectionControl)e.Control;
                // Count already includes the new section when ControlAdded fires, so the first
                // section becomes "Code 1" and the second "Code 2".
                icd.CodeText = string.Format("Code {0}", flowLayoutPanel1.Controls.Count);
            }
            catch (Exception) { }
        }

        public void AddCodes(List<Code> codes)
        {
            foreach (var code in codes)
            {
                ICDCodeSectionControl icdCodeSectionControl = new ICDCodeSectionControl();
                icdCodeSectionControl.AutoSize = true;
                // The section joins the panel before it is filled, so ControlAdded titles it
                // first, and panel order follows the order of the codes list.
                flowLayoutPanel1.Controls.Add(icdCodeSectionControl);
                icdCodeSectionControl.Add(code.CodeItems);
            }

            // The one-pixel nudge makes SizeChanged run again, so the newly added sections get
            // widened too.
            Size = new Size(Width + 1, Height + 1);
            Size = new Size(Width - 1, Height - 1);
        }

        public string ScenarioText 
        {
            get { return ckScenario.Text; }
            set { ckScenario.Text = value; }
        }
        
        public bool Checked 
        {
            get { return ckScenario.Checked;}
        }

        public bool AllCodesChecked 
        {
            get
            {
                // Do not allow selection of partial set of codes for a given scenario
                foreach (ICDCodeSectionControl icdCodeSectionControl in flowLayoutPanel1.Controls)
                {
                    // A section with -1 makes the whole scenario incomplete; a scenario with no
                    // sections yields true.
                    if (icdCodeSectionControl.GetCheckedIndex() == -1)
                        return false;
                }
                return true;
            }
        }

        public List<CodeItem> GetSelectedCodes() 
        {
            List<CodeItem> codeData = new List<CodeItem>();
            try
            {
                foreach (ICDCodeSectionControl icdCodeSectionControl in flowLayoutPanel1.Controls)
                {
                    var checkedItem = icdCodeSectionControl.GetCheckedIndex();
                    // Each section with a checked index adds one entry, in panel order; sections
                    // with nothing checked are left out rather than added as null.
                    if (checkedItem != -1)codeData.Add(icdCodeSectionControl.GetCheckedData());
                }
            }
            catch (Exception ex) { CatchHandler(ex); }

            return codeData;
        }

        /// <summary>
        /// Frame 1 of the stack trace is the method that called this handler, so the message box
        /// names the type and method that caught the exception, followed by the exception's
        /// message.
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

        #region Component Designer generated code
        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
            this.ckScenario = new System.Windows.Forms.CheckBox();
            this.SuspendLayout();
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.flowLayoutPanel1.AutoScroll = true;
            this.flowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(3, 25);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(79, 22);
            this.flowLayoutPanel1.TabIndex = 0;
            this.flowLayoutPanel1.WrapContents = false;
            this.flowLayoutPanel1.ControlAdded += new System.Windows.Forms.ControlEventHandler(this.flowLayoutPanel1_ControlAdded);
            // 
            // ckScenario
            // 
            this.ckScenario.AutoSize = true;
            this.ckScenario.Location = new System.Drawing.Point(3, 3);
            this.ckScenario.Name = "ckScenario";
            this.ckScenario.Size = new System.Drawing.Size(78, 17);
            this.ckScenario.TabIndex = 1;
            this.ckScenario.Text = "Scenario #";
            this.ckScenario.UseVisualStyleBackColor = true;
            // 
            // ICD10ScenarioControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.Controls.Add(this.ckScenario);
            this.Controls.Add(this.flowLayoutPanel1);
            this.DoubleBuffered = true;
            this.Name = "ICD10ScenarioControl";
            this.Size = new System.Drawing.Size(87, 50);
            this.SizeChanged += new System.EventHandler(this.ICD10ComboScenarioControl_SizeChanged);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }

    public class Code
    {
        private List<CodeItem> m_CodeItems = new List<CodeItem>();
        public List<CodeItem> CodeItems
        {
            get { return m_CodeItems; }
            set { m_CodeItems = value; }
        }
    }
}
