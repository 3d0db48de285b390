/*
 * Builds a vertical list of selectable mapping scenarios for one diagnosis code and keeps exactly
 * one of them active at a time. FillScenarios pulls scenario rows from DiagnosisMappingHelper,
 * groups them by scenario number and then by placement, and adds one ICD10ScenarioControl per
 * non-empty scenario to a one-column table. Each row's checkbox is wired to a shared handler that
 * unchecks, disables and recolors every other row when one is checked. Selected and
 * GetScenarioByIndex read the result back by position in the table's control collection, which
 * matches the order rows were added.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.EMR.Data;
using GalraNo.EMR.Dialogs.ProcedureChargeMapping;
using System.Drawing;

namespace GalraNo.EMR.Dialogs.ICDMapping
{
    /// <summary>
    /// Every control in tableLayoutPanel1 is cast to ICD10ScenarioControl, so only scenario rows
    /// may be added to the table.
    /// </summary>
    public class ScenariosControl : UserControl, IDisposable
    {
        private System.ComponentModel.IContainer components = null;
        private TableLayoutPanel tableLayoutPanel1;

        public ScenariosControl()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Passes the negation of bICD10To9 to GetScenarios. Scenario and placement numbers are
        /// walked as inclusive integer ranges, so gaps in the numbering are skipped rather than
        /// shown as empty rows.
        /// </summary>
        public void FillScenarios( string icdcode , bool bICD10To9 )
        {
            try
            {
                // DefaultIfEmpty makes Max and Min return 0 on an empty result instead of
                // throwing, so no data ends in the early return below.
                var datas = DiagnosisMappingHelper.GetScenarios( icdcode, !bICD10To9 );

                // get conunt of scenarios
                int iScenario = datas.Select( sc => sc.Scenario ).DefaultIfEmpty().Max();
                int iMinScenario = datas.Select( sc => sc.Scenario ).DefaultIfEmpty().Min();
                tableLayoutPanel1.RowCount = 0;
                // Also returns when every scenario number is zero or negative, leaving the table
                // with no rows.
                if( iScenario == 0 )
                    return;

                // create scenarios
                for( int isc = iMinScenario; isc <= iScenario; isc++ )
                {
                    var scenarios = datas.Where( sc1 => sc1.Scenario == isc )
                                         .OrderBy( sc1 => sc1.Scenario )
                                         .ThenBy( sc1 => sc1.Placement );
                    if( !scenarios.Any() )
                        continue;
                    tableLayoutPanel1.RowCount++;
                    // create UI

                    ICD10ScenarioControl sc = new ICD10ScenarioControl();
                    sc.Dock = DockStyle.Fill;
                    // Row colors alternate by position: the first row is White, the second Ivory,
                    // and so on. The check handler reapplies the same rule by control index.
                    sc.BackColor = (( tableLayoutPanel1.RowCount - 1) % 2)==0? Color.White : Color.Ivory;


                    // make list of codes
                    List<Code> codes = new List<Code>();

                    // The placement range is taken from all rows, not just this scenario.
                    // Placements this scenario lacks produce an empty Code, which the count check
                    // below removes. For example, placements 1..3 overall with this scenario using
                    // only 1 and 3 yields two codes.
                    int iCount = datas.Select( sc1 => sc1.Placement ).DefaultIfEmpty().Max();

                    int iMinPlacement = datas.Select( sc1 => sc1.Placement ).DefaultIfEmpty().Min();

                    // creat placements 
                    for( int ip = iMinPlacement; ip <= iCount; ip++ )
                    {
                        // get scenarios 
                        var items = scenarios.Where( sc1 => sc1.Placement == ip )
                                             .OrderBy( sc1 => sc1.Scenario )
                                             .ThenBy( sc1 => sc1.Placement );
                        if( items == null )
                            continue;
                        codes.Add( new Code() );
                        //make scenario items
                        foreach( var v in items )
                        {
                            CodeItem item = new CodeItem();
                            item.ConceptCode = v.ConceptCode;
                            item.Description = v.DisplayTerm;
                            codes[codes.Count - 1].CodeItems.Add( item );
                        }
                        // A placement with a single choice is pre-checked because there is nothing
                        // for the user to pick.
                        if( items.Count() == 1 )
                        {
                            // only one item in list
                            codes[codes.Count - 1].CodeItems[0].Checked = true;
                        }
                        if (0 == codes[codes.Count - 1].CodeItems.Count)
                        {
                            // no scenarios in this placement THIS MIGHT BE INVALID DATA -!!!!!
                            // remove empty scenario
                            codes.RemoveAt(codes.Count - 1);
                        }
                    }
                    // add scenario UI
                    sc.AddCodes( codes );
                    // Adding the row raises ControlAdded, which titles it "Scenario N" by its
                    // position. Data scenarios 2 and 5 therefore appear as Scenario 1 and Scenario
                    // 2.
                    tableLayoutPanel1.Controls.Add( sc, 0, tableLayoutPanel1.RowCount - 1 );
                    tableLayoutPanel1.RowStyles.Add( new RowStyle( SizeType.Absolute, sc.Height ) );
                    // Rows are sized to the last code list's Bottom plus padding so every code list in
                    // the scenario stays visible.
                    tableLayoutPanel1.RowStyles[tableLayoutPanel1.RowCount - 1].SizeType = SizeType.Absolute;
                    // For example, a last code list with Bottom 60 gives a row height of 1 + 60 +
                    // 44 = 105.
                    tableLayoutPanel1.RowStyles[tableLayoutPanel1.RowCount - 1].Height =
                        1 + sc.flowLayoutPanel1.Controls[sc.flowLayoutPanel1.Controls.Count - 1].Bottom + 44;


                    // Auto-selects only when the data holds a single scenario numbered 1. Because
                    // the handler is attached afterwards, this check does not run the exclusivity
                    // logic.
                    if( iScenario  == 1 && iMinScenario == 1)
                    {
                        // if only one set default to visable
                        sc.ckScenario.Checked = true;

                    }
                    sc.ckScenario.CheckedChanged += new EventHandler( ckScenario_CheckedChanged );

                }
                // The control ends at its original size. Passing through the primary screen size
                // forces two real size changes, so layout runs again over the newly added rows.
                int iWidth=this.Width;
                int iHeight=this.Height;
                this.Size = new System.Drawing.Size( Screen.PrimaryScreen.Bounds.Width, Screen.PrimaryScreen.Bounds.Height );
                this.Size = new Size( iWidth , iHeight );
            }
            catch( Exception eEx )
            {
                CatchHandler( eEx );
            }
        }

        // selected scenario index 
        public int Selected
        {
            // Returns the table index of the first checked row, or -1 when none is checked or an
            // error occurs.
            get
            {
                int iRet = -1;
                try
                {
                    for( int isc = 0; isc < tableLayoutPanel1.Controls.Count; isc++ )
                    {
                        ICD10ScenarioControl sc = ( ICD10ScenarioControl )tableLayoutPanel1.Controls[ isc ];
                        if( sc.Checked )
                        {
                            iRet = isc;
                            break;
                        }
                    }
                }
                catch( Exception eEx )
                {
                    CatchHandler( eEx );
                }
                return iRet;
            }
        }

        // checked scenario
        public ICD10ScenarioControl GetScenarioByIndex( int index )

        {
            ICD10ScenarioControl sc = null;
            try
            {
                // Reads Selected twice; each read rescans the rows.
                if( Selected != -1 )
                {
                    sc = ( ICD10ScenarioControl ) tableLayoutPanel1.Controls[ Selected ];
                }
            }
            catch( Exception eEx )
            {
                CatchHandler( eEx );
            }
            return sc;
        }
        /// <summary>
        /// Static, so the re-entrancy guard is shared by every ScenariosControl instance in the
        /// process.
        /// </summary>
        static private bool m_bInCheckHandler = false;

        // checked changed for scenario
        private void ckScenario_CheckedChanged( object sender, EventArgs e )
        {
            try
            {
                // The early return below still goes through finally, so every SuspendLayout is
                // matched by a ResumeLayout.
                this.SuspendLayout();
                // Unchecking other rows below raises this handler again for each of them; the
                // guard makes those nested calls return at once.
                if (m_bInCheckHandler == true)
                    return;
                m_bInCheckHandler = true;
                // First pass: disable every row's codes and restore its alternating color. The
                // second pass then decides which row stays active.
                for (int isc = 0; isc < tableLayoutPanel1.Controls.Count; isc++)
                {
                    ICD10ScenarioControl sc = (ICD10ScenarioControl)tableLayoutPanel1.Controls[isc];
                    sc.flowLayoutPanel1.Enabled = false; 
                    sc.BackColor = (isc % 2) == 0 ? Color.White : Color.Ivory;
                }

                // check of checked one is disabled if new one become checked
                foreach( ICD10ScenarioControl sc in tableLayoutPanel1.Controls )
                {
                    // When the sender has just been checked, every other row is unchecked and
                    // stays disabled. When the sender was unchecked, this branch is never taken
                    // and all rows end up enabled.
                    if( sc.ScenarioText != ( ( CheckBox ) sender ).Text && ( ( CheckBox ) sender ).Checked == true )
                    {
                        sc.ckScenario.Checked = false;
                        sc.flowLayoutPanel1.Enabled = false;
                    }
                    else
                    {
                        sc.flowLayoutPanel1.Enabled = true;
                    }
                    // Only the row whose title matches the sender's text, and only while it is
                    // checked, gets the highlight.
                    if( sc.ScenarioText == ( ( CheckBox ) sender ).Text && ( ( CheckBox ) sender ).Checked == true )
                    {
                        sc.BackColor = Color.LightSkyBlue;
                    }
                }
                m_bInCheckHandler = false;

            }
            catch (Exception eEx)
            {
                CatchHandler(eEx);
            }

            finally
            {
                this.ResumeLayout();
            }
        }

        // remove handles
        void IDisposable.Dispose()
        {
            // Detaches the shared check handler from each row so the rows no longer call back into
            // this control.
            foreach( ICD10ScenarioControl sc in tableLayoutPanel1.Controls )
            {
                if( sc != null )
                    sc.ckScenario.CheckedChanged -= new EventHandler( ckScenario_CheckedChanged );
            }
        }

        // add scenario title
        private void tableLayoutPanel1_ControlAdded( object sender, ControlEventArgs e )
        {
            try
            {
                ICD10ScenarioControl sc = ( ICD10ScenarioControl ) e.Control;
                // Count already includes the new control, so the first row added is titled
                // "Scenario 1".
                sc.ScenarioText = String.Format( "Scenario {0}", tableLayoutPanel1.Controls.Count );
            }
            catch( Exception )
            {

            }
        }

        // general exception handler
        private void CatchHandler( Exception eEx )
        {
            System.Diagnostics.StackTrace stackTrace = new System.Diagnostics.StackTrace();
            // Frame 1 is the method that called CatchHandler, so the box names the failing method
            // (for the Selected property this is its getter).
            System.Reflection.MethodBase method = stackTrace.GetFrame( 1 ).GetMethod();
            string strFunctions = "Namespace: " + method.DeclaringType.FullName + "\nFuntion: " + method.Name;
            if( eEx == null )
            {
                MessageBox.Show( strFunctions + ": No Message" );
                return;
            }
            Type eType = eEx.GetType();
            string strMessage = eEx.Message;
            MessageBox.Show( strFunctions + "\n" + strMessage );
        }

        /// <summary>
        /// Releases designer components, then lets the base UserControl dispose its child controls.
        /// </summary>
        protected override void Dispose( bool disposing )
        {
            if( disposing && ( components != null ) )
            {
                components.Dispose();
            }
            base.Dispose( disposing );
        }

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
            this.tableLayoutPanel1.ColumnStyles.Add( new System.Windows.Forms.ColumnStyle( System.Windows.Forms.SizeType.Percent, 100F ) );
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point( 0, 0 );
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 1;
            this.tableLayoutPanel1.RowStyles.Add( new System.Windows.Forms.RowStyle( System.Windows.Forms.SizeType.Absolute, 122F ) );
            this.tableLayoutPanel1.Size = new System.Drawing.Size( 142, 122 );
            this.tableLayoutPanel1.TabIndex = 0;
            this.tableLayoutPanel1.ControlAdded += new System.Windows.Forms.ControlEventHandler( this.tableLayoutPanel1_ControlAdded );
            // 
            // ScenariosControl
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF( 6F, 13F );
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add( this.tableLayoutPanel1 );
            this.DoubleBuffered = true;
            this.Name = "ICD10ScenariosControl";
            this.Size = new System.Drawing.Size( 142, 122 );
            this.ResumeLayout( false );
        }
    }
}
