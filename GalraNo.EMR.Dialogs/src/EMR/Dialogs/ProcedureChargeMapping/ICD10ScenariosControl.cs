/*
 * Lists each scenario for an ICD-9 code as an ICD10ScenarioControl row in a single-column table,
 * and keeps one scenario checked at a time. FillScenarios gets rows from ICD10ScenarioDataHelper
 * and groups them by scenario number, then by placement. Each placement group becomes a Code, and
 * each data row becomes a CodeItem. Every row's checkbox is wired to ckScenario_CheckedChanged,
 * which unchecks the other rows, enables only the chosen row's codes and highlights it. Selected
 * and GetScenarioByIndex let the form read the checked row back.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Reflection;
using GalraNo.EMR.Data.DataHelpers;

namespace GalraNo.EMR.Dialogs.ProcedureChargeMapping
{
    public class ICD10ScenariosControl : System.Windows.Forms.UserControl, IDisposable
    {
        /// <summary>
        /// The flag is static, so it is shared by every instance. It stops re-entry, because
        /// unchecking other boxes inside the handler raises CheckedChanged again.
        /// </summary>
        static bool m_bInCheckHandler = false;

        private System.ComponentModel.IContainer components;

        private TableLayoutPanel tableLayoutPanel1;
        public ICD10ScenariosControl()
        {
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();
        }

        public void FillScenarios(string icd9code)
        {
            try
            {
                ICD10ScenarioDataHelper scenarioHelper = new ICD10ScenarioDataHelper();
                var x = scenarioHelper.GetScenarios(icd9code);

                // DefaultIfEmpty makes both bounds 0 when no rows come back, so an empty result
                // leaves the table without rows.
                var maxScenario = x.Select(sc => sc.Scenario).DefaultIfEmpty().Max();
                var minScenario = x.Select(sc => sc.Scenario).DefaultIfEmpty().Min();

                // The row count restarts at 0 because each scenario with data adds one row below.
                tableLayoutPanel1.RowCount = 0;
                if (maxScenario == 0) return;
                // Scenario numbers 1, 2 and 4 walk i from 1 to 4. Number 3 has no rows and gets no
                // control, so data scenario 4 lands in the third row and is titled "Scenario 3" by
                // the ControlAdded handler.
                for (int i = minScenario; i <= maxScenario; i++)
                {
                    // Where on a non-null source never returns null, so this check tests for rows,
                    // and a scenario number with no data gets no row.
                    var scenarios = x.Where(sc => sc.Scenario == i).OrderBy(sc => sc.Scenario).ThenBy(sc => sc.Placement);
                    if (scenarios.Any())
                    {
                        tableLayoutPanel1.RowCount++;
                        ICD10ScenarioControl icd10ScenarioControl = new ICD10ScenarioControl();
                        icd10ScenarioControl.Dock = DockStyle.Fill;
                        // The first row (index 0) is white and the second is ivory, alternating
                        // down the table.
                        icd10ScenarioControl.BackColor = ((tableLayoutPanel1.RowCount - 1) % 2 == 0) ? Color.White : Color.Ivory;

                        var codes = new List<Code>();
                        // The placement range is taken over all rows for the code, not just this
                        // scenario, so a placement missing from this scenario yields an empty Code
                        // that is removed below.
                        var maxPlacement = x.Select(sc => sc.Placement).DefaultIfEmpty().Max();
                        var minPlacement = x.Select(sc => sc.Placement).DefaultIfEmpty().Min();

                        for (int j = minPlacement; j <= maxPlacement; j++)
                        {
                            var items = scenarios.Where(sc => sc.Placement == j).OrderBy(sc => sc.Scenario).ThenBy(sc => sc.Placement);
                            if (items != null)
                            {
                                codes.Add(new Code());
                                foreach (var item in items)
                                {
                                    CodeItem codeData = new CodeItem();
                                    codeData.ConceptCode = item.ConceptCode;
                                    codeData.Description = item.DisplayTerm;
                                    codes[codes.Count - 1].CodeItems.Add(codeData);
                                }
                                // if there is only one item within the code (row eg. Code 1) that check it by default
                                if (items.Count()==1)
                                {
                                    codes[codes.Count - 1].CodeItems[0].Checked = true;
                                }
                                // With placements 1 to 3 overall and this scenario holding only 1
                                // and 3, the placement-2 Code is dropped. The sections then show
                                // as "Code 1" and "Code 2".
                                if (codes[codes.Count - 1].CodeItems.Count == 0) codes.RemoveAt(codes.Count - 1);
                            }
                        }
                        // The codes are added before the row joins the table, so the sections
                        // exist when the row height is measured below.
                        icd10ScenarioControl.AddCodes(codes);
                        tableLayoutPanel1.Controls.Add(icd10ScenarioControl, 0, tableLayoutPanel1.RowCount - 1);
                        tableLayoutPanel1.RowStyles.Add(new RowStyle(SizeType.Absolute, icd10ScenarioControl.Height));
                        tableLayoutPanel1.RowStyles[tableLayoutPanel1.RowCount - 1].SizeType = SizeType.Absolute;
                        // The row height becomes the last section's bottom plus 45 pixels, so a
                        // last section ending at 120 gives a 165-pixel row. This replaces the
                        // height taken from the control when the style was added.
                        tableLayoutPanel1.RowStyles[tableLayoutPanel1.RowCount - 1].Height = icd10ScenarioControl.flowLayoutPanel1.Controls[icd10ScenarioControl.flowLayoutPanel1.Controls.Count - 1].Bottom + 45;
                        // The handler is attached after the control is built, so setting default
                        // checks while filling raises nothing here.
                        icd10ScenarioControl.ckScenario.CheckedChanged += new System.EventHandler(this.ckScenario_CheckedChanged);
                    }
                }

                // First we update UI to make sure scroll bar widths are set (this should happen only Once)
                // then Resize of 1 pixel to make sure they update
                int width = Width; int heigth = Height;
                Size = new Size(Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height);
                // The saved width and height are restored, so the net size is unchanged.
                Size = new Size(width, heigth);
            }
            catch (Exception ex) { CatchHandler(ex); }
        }

        /// <summary>
        /// Gives the position of the first checked row in the table's control order, or -1 if none
        /// is checked or an error is shown.
        /// </summary>
        public int Selected
        {
            get
            {
                int index = -1;
                try
                {
                    for (int i = 0; i < tableLayoutPanel1.Controls.Count; i++)
                    {
                        ICD10ScenarioControl scenarioControl = (ICD10ScenarioControl)tableLayoutPanel1.Controls[i];
                        if (scenarioControl.Checked)
                        {
                            index = i;
                            break;
                        }
                    }
                }
                catch (Exception ex) { CatchHandler(ex); }
                return index;
            }
        }

        /// <summary>
        /// Reads Selected and returns the row at that position, or null when nothing is checked or
        /// an error is shown.
        /// </summary>
        public ICD10ScenarioControl GetScenarioByIndex(int index) 
        {
            ICD10ScenarioControl scenario = null;
            try
            {
                if (Selected != -1)
                {
                    scenario = ((ICD10ScenarioControl)tableLayoutPanel1.Controls[Selected]);
                }
            }
            catch (Exception ex) { CatchHandler(ex); }

            return scenario;
        }

        /// <summary>
        /// When re-entered, this returns at once, before setting the flag; the finally still
        /// resumes the layout suspended above. First every row is disabled and given back its
        /// stripe color. If the sender is checked, rows with other text are unchecked and disabled,
        /// while the sender's row is enabled and painted light sky blue. If the sender was
        /// unchecked, every row is enabled again. Rows are matched by ScenarioText, which holds
        /// "Scenario n".
        /// </summary>
        private void ckScenario_CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                this.SuspendLayout();
                if (m_bInCheckHandler) return;

                m_bInCheckHandler = true;
                for (int i = 0; i < tableLayoutPanel1.Controls.Count; i++)
                {
                    ICD10ScenarioControl scenarioControl = (ICD10ScenarioControl)tableLayoutPanel1.Controls[i];
                    scenarioControl.flowLayoutPanel1.Enabled = false;
                    scenarioControl.BackColor = (i % 2 == 0) ? Color.White : Color.Ivory;
                }
                foreach (ICD10ScenarioControl scenarioControl in tableLayoutPanel1.Controls)
                {
                    if (scenarioControl.ScenarioText != ((CheckBox)sender).Text && ((CheckBox)sender).Checked)
                    {
                        scenarioControl.ckScenario.Checked = false;
                        scenarioControl.flowLayoutPanel1.Enabled = false;
                    }
                    else
                    {
                        scenarioControl.flowLayoutPanel1.Enabled = true;
                    }
                    if (scenarioControl.ScenarioText == ((CheckBox)sender).Text && ((CheckBox)sender).Checked)
                    {
                        scenarioControl.BackColor = Color.LightSkyBlue;
                    }
                }
                m_bInCheckHandler = false;
            }
            catch (Exception ex) { CatchHandler(ex); }
           finally{this.ResumeLayout();}
        }

        /// <summary>
        /// Calls made through an IDisposable reference reach this method, which unhooks the
        /// checkbox handler from every row.
        /// </summary>
        void IDisposable.Dispose() 
        {
            foreach (ICD10ScenarioControl scenarioControl in tableLayoutPanel1.Controls)
            {
                if (scenarioControl != null)scenarioControl.ckScenario.CheckedChanged -= new System.EventHandler(this.ckScenario_CheckedChanged);
            }
        }

        private void tableLayoutPanel1_ControlAdded(object sender, ControlEventArgs e)
        {
            try
            {
                ICD10ScenarioControl scenarioControl = (ICD10ScenarioControl)e.Control;
                // Count already includes the new row, so the first row becomes "Scenario 1";
                // titles follow row position, not the scenario number in the data.
                scenarioControl.ScenarioText = string.Format("Scenario {0}", tableLayoutPanel1.Controls.Count);
            }
            catch (Exception) { }
        }

        private void CatchHandler(System.Exception eEx)
        {
            // Frame 1 is the method that caught the exception, so the message box names its type
            // and method, then gives the exception's message.
            System.Diagnostics.StackTrace st = new System.Diagnostics.StackTrace();
            System.Reflection.MethodBase mb = st.GetFrame(1).GetMethod();
            string strLog = "Namespace: " + mb.DeclaringType.FullName + "\nFuntion: " + mb.Name;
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
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.SuspendLayout();
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.AutoScroll = true;
            this.tableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.tableLayoutPanel1.ColumnCount = 1;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 122F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(142, 122);
            this.tableLayoutPanel1.TabIndex = 0;
            this.tableLayoutPanel1.ControlAdded += new System.Windows.Forms.ControlEventHandler(this.tableLayoutPanel1_ControlAdded);
            // 
            // ICD10ScenariosControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.DoubleBuffered = true;
            this.Name = "ICD10ScenariosControl";
            this.Size = new System.Drawing.Size(142, 122);
            this.ResumeLayout(false);
        }

        #endregion
    }
}
