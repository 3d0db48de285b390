/*
 * Pairs up to twelve ICD9 diagnosis codes of one procedure charge with ICD10 codes in a dialog,
 * and saves the pairs. The constructor binds each row's two read-only text boxes to the matching
 * entry of the charge's ICD items and records the rows in three parallel lists indexed 0 to 11. On
 * Load the rows are coloured and given description tool tips, and missing descriptions are fetched
 * and stored on the items. A row's "..." button either opens a scenario picker, which spreads the
 * chosen ICD10 codes over that row and empty rows, or opens an ICD search for that row alone. OK
 * keeps the dialog open until every filled ICD9 row has a real ICD10 code, then saves each
 * complete pair; most methods catch their own exceptions and report them through CatchHandler.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Windows.Forms;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.DataHelpers;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.Shared.UserSecurity;
using CodeItem = GalraNo.EMR.Dialogs.ProcedureChargeMapping.CodeItem;

namespace GalraNo.EMR.Dialogs.ICDMapping
{
    /// <summary>
    /// Edits the ICD items of the procedure charge it is given in place, so the caller sees mapped
    /// codes and descriptions on its own object after the dialog closes.
    /// </summary>
    public class ProcedureChargeMappingForm : Form
    {
        //data references                                                          
        private ProcedureCharge m_ProcedureCharge;
        /// <summary>
        /// Marker text an ICD10 id can hold in place of a real code; rows holding it stay unmapped
        /// for colouring, matching and OK validation.
        /// </summary>
        private string sMultiple = "<Multiple>";
        /// <summary>
        /// Parallel row lists: position i in the ICD9, ICD10 and button lists and ICDItems[i] all
        /// describe the same row, and every loop below relies on that alignment.
        /// </summary>
        List<Control> m_ICD9Edits = new List<Control>();
        List<Control> m_ICD10Edits = new List<Control>();
        List<Control> m_ICDButtons = new List<Control>();

        /// <summary>
        /// Takes the charge by ref but only keeps the reference, so later edits go to the caller's
        /// object.
        /// </summary>
        public ProcedureChargeMappingForm(ref ProcedureCharge procedureCharge)
        {
            InitializeComponent();

            m_ProcedureCharge = procedureCharge;
            // Replaces the designer's type-only data source with the real charge, which feeds the
            // read-only service item id and description boxes.
            procedureChargeBindingSource.DataSource = m_ProcedureCharge;

            // The charge must hold at least twelve ICD items; a shorter list throws here,
            // CatchHandler reports it, and that row and all later rows are neither bound nor added
            // to the row lists.
            try
            {
                //setup bindings
                txtICD9_1.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[0], "ICD9_Id", false));
                // Formatting is off, so each box shows the item's id text as is; the boxes are
                // read-only, so code changes come from the matchers below, not from typing.
                txtICD9_2.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[1], "ICD9_Id", false));
                txtICD9_3.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[2], "ICD9_Id", false));
                txtICD9_4.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[3], "ICD9_Id", false));
                txtICD9_5.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[4], "ICD9_Id", false));
                txtICD9_6.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[5], "ICD9_Id", false));
                txtICD9_7.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[6], "ICD9_Id", false));
                txtICD9_8.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[7], "ICD9_Id", false));
                txtICD9_9.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[8], "ICD9_Id", false));
                txtICD9_10.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[9], "ICD9_Id", false));
                txtICD9_11.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[10], "ICD9_Id", false));
                txtICD9_12.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[11], "ICD9_Id", false));

                // The ICD10 box of row i binds to the same item as the ICD9 box of row i, so one
                // item carries both halves of a pair.
                txtICD10_1.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[0], "ICD10_Id", false));
                txtICD10_2.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[1], "ICD10_Id", false));
                txtICD10_3.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[2], "ICD10_Id", false));
                txtICD10_4.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[3], "ICD10_Id", false));
                txtICD10_5.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[4], "ICD10_Id", false));
                txtICD10_6.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[5], "ICD10_Id", false));
                txtICD10_7.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[6], "ICD10_Id", false));
                txtICD10_8.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[7], "ICD10_Id", false));
                txtICD10_9.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[8], "ICD10_Id", false));
                txtICD10_10.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[9], "ICD10_Id", false));
                txtICD10_11.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[10], "ICD10_Id", false));
                txtICD10_12.DataBindings.Add(new Binding("Text", m_ProcedureCharge.ICDItems[11], "ICD10_Id", false));

                //Control List
                //ICD9_Edits
                m_ICD9Edits.Add(txtICD9_1);
                m_ICD9Edits.Add(txtICD9_2);
                m_ICD9Edits.Add(txtICD9_3);
                m_ICD9Edits.Add(txtICD9_4);
                m_ICD9Edits.Add(txtICD9_5);
                m_ICD9Edits.Add(txtICD9_6);
                m_ICD9Edits.Add(txtICD9_7);
                m_ICD9Edits.Add(txtICD9_8);
                m_ICD9Edits.Add(txtICD9_9);
                m_ICD9Edits.Add(txtICD9_10);
                m_ICD9Edits.Add(txtICD9_11);
                m_ICD9Edits.Add(txtICD9_12);
                //ICD10_Edits
                m_ICD10Edits.Add(txtICD10_1);
                m_ICD10Edits.Add(txtICD10_2);
                m_ICD10Edits.Add(txtICD10_3);
                m_ICD10Edits.Add(txtICD10_4);
                m_ICD10Edits.Add(txtICD10_5);
                m_ICD10Edits.Add(txtICD10_6);
                m_ICD10Edits.Add(txtICD10_7);
                m_ICD10Edits.Add(txtICD10_8);
                m_ICD10Edits.Add(txtICD10_9);
                m_ICD10Edits.Add(txtICD10_10);
                m_ICD10Edits.Add(txtICD10_11);
                m_ICD10Edits.Add(txtICD10_12);
                //ICD_Buttons
                m_ICDButtons.Add(btnICD10_1);
                m_ICDButtons.Add(btnICD10_2);
                m_ICDButtons.Add(btnICD10_3);
                m_ICDButtons.Add(btnICD10_4);
                m_ICDButtons.Add(btnICD10_5);
                m_ICDButtons.Add(btnICD10_6);
                m_ICDButtons.Add(btnICD10_7);
                m_ICDButtons.Add(btnICD10_8);
                m_ICDButtons.Add(btnICD10_9);
                m_ICDButtons.Add(btnICD10_10);
                m_ICDButtons.Add(btnICD10_11);
                m_ICDButtons.Add(btnICD10_12);
            }
            catch (Exception ex) { CatchHandler(ex);}

        }
        /// <summary>
        /// Runs after the constructor has filled the row lists, so both helpers can walk all twelve
        /// rows.
        /// </summary>
        private void ProcedureChargeMappingForm_Load(object sender, EventArgs e)
        {
            // Colours first, then tool tips; colouring reads only the ids, while tool tips may
            // call the database for descriptions.
            SetEditboxesColor();
            SetToolTips();
        }
        #region private methods

        /// <summary>
        /// Loops over the ICD9 list count, so rows missing from the lists after a constructor
        /// failure get no tool tip.
        /// </summary>
        private void SetToolTips()
        {
            try
            {
                for (int i = 0; i < m_ICD9Edits.Count; i++)
                {
                    SetToolTipData(i);
                }
            }
            catch (Exception ex) { CatchHandler(ex); }
        }
        /// <summary>
        /// For one row, fills in any missing ICD9 and ICD10 descriptions from the diagnosis lookup,
        /// then shows them as tool tips. The ICD9 tool tip set here is later read back as the ICD9
        /// description when a scenario is applied, so this has to run before the matcher buttons
        /// are used.
        /// </summary>
        private void SetToolTipData(int index)
        {
            try
            {
                IDiagnosisData diaSearchData;
                // One helper instance serves both lookups of the row.
                DiagnosisDbHelper diaSearch = new DiagnosisDbHelper();

                //Populate ICD9
                if (!(String.IsNullOrEmpty(m_ICD9Edits[index].Text)) && String.IsNullOrEmpty(m_ProcedureCharge.ICDItems[index].ICD9_Description))
                {
                    //only pull if we don't have any data                
                    diaSearchData = diaSearch.GetDiagnosisDetailByDxCodeId(m_ICD9Edits[index].Text);
                    // A code the lookup does not know leaves the description empty, so the tool
                    // tip is blank and the lookup runs again the next time this method is called
                    // for the row.
                    if (diaSearchData != null)
                    {
                        // Storing the description on the item caches it: the empty-description
                        // check above skips the database on later calls.
                        m_ProcedureCharge.ICDItems[index].ICD9_Description = diaSearchData.Description;
                    }
                }
                //Populate ICD10 
                if (!String.IsNullOrEmpty(m_ICD10Edits[index].Text) && String.IsNullOrEmpty(m_ProcedureCharge.ICDItems[index].ICD10_Description))
                {
                    //only pull if we don't have any data
                    diaSearchData = diaSearch.GetDiagnosisDetailByDxCodeId(m_ICD10Edits[index].Text);
                    if (diaSearchData != null)
                    {
                        m_ProcedureCharge.ICDItems[index].ICD10_Description = diaSearchData.Description;
                    }
                }

                //populate data
                toolTip1.SetToolTip(m_ICD9Edits[index], m_ProcedureCharge.ICDItems[index].ICD9_Description);
                // An empty or null description clears the tool tip of that box.
                toolTip1.SetToolTip(m_ICD10Edits[index], m_ProcedureCharge.ICDItems[index].ICD10_Description);
            }
            catch (Exception ex) { CatchHandler(ex); }
        }

        /// <summary>
        /// Recolours every row from its item's stored ICD10 id; called once on Load, while the
        /// matchers recolour only the rows they change.
        /// </summary>
        private void SetEditboxesColor()
        {
            try
            {
                for (int i = 0; i < m_ICD9Edits.Count; i++)
                {
                    PerformControlsColorLogic(i, m_ProcedureCharge.ICDItems[i]);
                }
            }
            catch (Exception ex) { CatchHandler(ex); }
        }

        /// <summary>
        /// Starts each row from an unmapped state (red text, matcher enabled) and then narrows it.
        /// Example: ICD10_Id "&lt;Multiple&gt;" fails the mapped test, so the row stays red and its
        /// button stays enabled for a choice; ICD10_Id set to a real code turns both boxes green
        /// and disables the button.
        /// </summary>
        private void PerformControlsColorLogic(int index, ICDItem ICDItem)
        {
            try
            {
                // Resetting every property first lets this method be called again on a row whose
                // state has changed, without leftover colours from an earlier call.
                m_ICD9Edits[index].BackColor = System.Drawing.SystemColors.Control;
                m_ICD10Edits[index].BackColor = System.Drawing.SystemColors.Control;
                m_ICD9Edits[index].ForeColor = System.Drawing.Color.Red;
                m_ICD10Edits[index].ForeColor = System.Drawing.Color.Red;
                m_ICDButtons[index].Enabled = true;

                //Need to view the edit controlls and do logic based on those
                //Mapped items show green and disable the matcher
                if (!string.IsNullOrEmpty(ICDItem.ICD10_Id) && !ICDItem.ICD10_Id.Contains(sMultiple))
                {
                    // The mapped test reads the item's ICD10 id, not the box text, so callers must
                    // update the item before calling.
                    m_ICD9Edits[index].ForeColor = System.Drawing.Color.Green;
                    m_ICD10Edits[index].ForeColor = System.Drawing.Color.Green;
                    m_ICDButtons[index].Enabled = false;
                }

                //If there is neither a ICD9 or 10 Map field is empty, disable Matcher
                if ((String.IsNullOrWhiteSpace(m_ICD9Edits[index].Text)) && (String.IsNullOrWhiteSpace(m_ICD10Edits[index].Text)))
                {
                    // A row with no code in either box has nothing to match, so its button is
                    // disabled whatever the item holds.
                    m_ICDButtons[index].Enabled = false;
                }

            }
            catch (Exception ex) { CatchHandler(ex); }
        }
        #endregion

        #region ICD10 Matcher button clicks
        //Button for ICD10 Matcher
        private void btnICD10_1_Click(object sender, EventArgs e)
        {
            // Each row button passes its zero-based row: button 1 is index 0, up to button 12 as
            // index 11.
            btnICD10_Click(0);
        }

        private void btnICD10_2_Click(object sender, EventArgs e)
        {
            btnICD10_Click(1);
        }

        private void btnICD10_3_Click(object sender, EventArgs e)
        {
            btnICD10_Click(2);
        }

        private void btnICD10_4_Click(object sender, EventArgs e)
        {
            btnICD10_Click(3);
        }

        private void btnICD10_5_Click(object sender, EventArgs e)
        {
            btnICD10_Click(4);
        }

        private void btnICD10_6_Click(object sender, EventArgs e)
        {
            btnICD10_Click(5);
        }

        private void btnICD10_7_Click(object sender, EventArgs e)
        {
            btnICD10_Click(6);
        }

        private void btnICD10_8_Click(object sender, EventArgs e)
        {
            btnICD10_Click(7);
        }

        private void btnICD10_9_Click(object sender, EventArgs e)
        {
            btnICD10_Click(8);
        }

        private void btnICD10_10_Click(object sender, EventArgs e)
        {
            btnICD10_Click(9);
        }

        private void btnICD10_11_Click(object sender, EventArgs e)
        {
            btnICD10_Click(10);
        }

        private void btnICD10_12_Click(object sender, EventArgs e)
        {
            btnICD10_Click(11);
        }

        /// <summary>
        /// Chooses between two matchers for the row's ICD9 code. If any scenario exists for it, the
        /// user picks a scenario whose codes fill the clicked row and then empty rows; otherwise
        /// the single-row ICD search opens.
        /// </summary>
        private void btnICD10_Click(int nIndex)
        {
            try
            {
                IEnumerable<ScenarioData> scenarios = DiagnosisMappingHelper.GetScenarios(m_ICD9Edits[nIndex].Text, true);
                // The highest scenario number, or 0 when there are none. Example: scenarios
                // numbered 1 and 2 give 2, so the picker opens; an empty result gives 0 and falls
                // to the search.
                int scenarioCnt = scenarios.Select(sc => sc.Scenario).DefaultIfEmpty(0).Max();

                if (scenarioCnt > 0)
                {
                    ScenarioSelectionForm scenarioForm = new ScenarioSelectionForm(m_ICD9Edits[nIndex].Text, false);
                    if (scenarioForm.ShowDialog() == DialogResult.OK)
                    {
                        List<CodeItem> scenarioCodes = scenarioForm.SelectedData;
                        // Only the count of this list is used: one entry for the clicked row plus
                        // one for each row whose ICD9 and ICD10 boxes are both empty.
                        List<Control> emptyEdits = GetEmptyControls(m_ICD9Edits[nIndex]);

                        // Refuses the whole scenario, changing nothing, when there are more codes
                        // than usable rows; example: three codes with the clicked row and one
                        // empty row gives 2 < 3.
                        if (emptyEdits.Count < scenarioCodes.Count)
                        {
                            MessageBox.Show("There are not enough empty ICD10 code edit boxes to fill in selected scenario.");
                        }
                        else
                        {
                            //Cycle through all the ICD9 controls updating the ICD10 data
                            for (int i = 0; i < m_ICD9Edits.Count; i++)
                            {
                                //Limit the number of codes being added to number of available controls
                                if (scenarioCodes.Count == 0)
                                {
                                    // All chosen codes are placed; the remaining rows are left as
                                    // they are.
                                    break;
                                }

                                // The usable rows are taken in index order, not from the clicked
                                // row onward. Example: clicked index 2, codes [A, B], row 0 empty:
                                // row 0 gets A and row 2 gets B, both with the clicked row's ICD9
                                // code.
                                if (m_ICD9Edits[nIndex] == m_ICD9Edits[i] || ((String.IsNullOrEmpty(m_ICD9Edits[i].Text)) && String.IsNullOrEmpty(m_ICD10Edits[i].Text)))
                                {
                                    ICDItem currentICDItem = m_ProcedureCharge.ICDItems[i];

                                    //ICD10 data
                                    currentICDItem.ICD10_Id = scenarioCodes[0].ConceptCode;
                                    currentICDItem.ICD10_Description = scenarioCodes[0].Description;
                                    //ICD9 data
                                    currentICDItem.ICD9_Id = m_ICD9Edits[nIndex].Text;
                                    // The ICD9 description comes from the clicked row's tool tip,
                                    // which SetToolTipData filled on Load.
                                    currentICDItem.ICD9_Description = toolTip1.GetToolTip(m_ICD9Edits[nIndex]);

                                    //Update control
                                    m_ICD10Edits[i].Text = scenarioCodes[0].ConceptCode;
                                    var texttest = m_ICD9Edits[nIndex].Text;
                                    // Copies the clicked row's ICD9 code into a filled empty row,
                                    // so the code appears once per ICD10 code of the scenario.
                                    m_ICD9Edits[i].Text = texttest;
                                    // Each row takes the head of the code list, which is removed
                                    // below, so the next usable row gets the next code.
                                    toolTip1.SetToolTip(m_ICD10Edits[i], scenarioCodes[0].Description);

                                    //set color
                                    PerformControlsColorLogic(i, currentICDItem);
                                    //remove scenario code being used.
                                    scenarioCodes.RemoveAt(0);
                                }
                            }
                        }
                    }
                }
                else
                {
                    ICDItem currentICDItem = m_ProcedureCharge.ICDItems[nIndex];
                    // The search result is written to this item and the row's ICD10 box.
                    ICD10Match(nIndex, ref currentICDItem);
                }
            }
            catch (Exception ex) { CatchHandler(ex); }
        }

        /// <summary>
        /// Opens the ICD search seeded from the row's current state and, on OK, stores the chosen
        /// code and description on the item and in the row's ICD10 box, then recolours the row.
        /// Cancelling changes nothing.
        /// </summary>
        private void ICD10Match(int index, ref ICDItem ICDItem)
        {
            try
            {
                // Search term choice: the ICD9 description by default; for a "<Multiple>" row, the
                // ICD9 code with multi-map mode on; for a row that already has an ICD10 code, that
                // code, so the search starts from the current mapping.
                string icd10Match = ICDItem.ICD9_Description;
                bool isMultiMap = false;
                // Exact match on the marker here, while the colouring uses Contains.
                if (ICDItem.ICD10_Id == sMultiple)
                {
                    isMultiMap = true;
                    icd10Match = ICDItem.ICD9_Id;
                }
                else if (!string.IsNullOrEmpty(ICDItem.ICD10_Id))
                {
                    icd10Match = ICDItem.ICD10_Id;
                }

                GalraNo.Dialogs.IcdSearchForm ICDForm = new GalraNo.Dialogs.IcdSearchForm(m_ProcedureCharge.EncounterDateTime, m_ProcedureCharge.ProviderId.ToString(),
                    m_ProcedureCharge.UserId, m_ProcedureCharge.EnterpriseId, m_ProcedureCharge.PracticeId, m_ProcedureCharge.EnterpriseChart,
                    m_ProcedureCharge.DiagnosisCodeLibId.ToString(), "", icd10Match, isMultiMap, (IUserAccessToken)null);

                if (ICDForm.ShowDialog() == DialogResult.OK)
                {
                    // Writes the box text directly as well as the item, since the row's colour and
                    // later validation read the boxes.
                    ICDItem.ICD10_Id = m_ICD10Edits[index].Text = ICDForm.DiagnosisCodeId;
                    ICDItem.ICD10_Description = ICDForm.Description;
                    toolTip1.SetToolTip(m_ICD10Edits[index], ICDItem.ICD10_Description);
                    // Recolouring after the item update turns the row green when a real code was
                    // chosen.
                    PerformControlsColorLogic(index, ICDItem);
                }
            }
            catch (Exception ex) { CatchHandler(ex); }
        }
        #endregion

        /// <summary>
        /// Runs after the OK button has already set the form's result to OK; setting DialogResult
        /// to None below keeps the form open, so the caller only sees OK when every check and save
        /// succeeded.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            try
            {
                bool SaveOK = true;
                //Check if the ICD9 Text Control has an ICD9, if does then check the corresponding ICD10 Text Control is filled as well
                for (int i = 0; i < m_ICD9Edits.Count; i++)
                {
                    // Only rows with an ICD9 code are checked; rows with an ICD10 code alone pass.
                    if (!String.IsNullOrEmpty(m_ICD9Edits[i].Text))
                    {
                        // An empty ICD10 box or one holding exactly "<Multiple>" counts as
                        // unmapped.
                        if (String.IsNullOrEmpty(m_ICD10Edits[i].Text) || m_ICD10Edits[i].Text == sMultiple)
                        {
                            SaveOK = false;
                            // One incomplete row is enough to block the save, so the scan stops at
                            // the first one.
                            break;
                        }
                    }
                }
                
                //If Any Control is incomplete early return false
                if (!SaveOK)
                {
                    // Nothing has been saved at this point, so the user can finish the rows and
                    // press OK again.
                    this.DialogResult = DialogResult.None;
                    MessageBox.Show("Please ensure that all ICD9s have a matching ICD10");
                    return;
                }

                //Update Proceduce Charge ICDItems
                EncIcdMappingHelper encIcdMapHelper = new EncIcdMappingHelper();
                EncIcdMapping encIcdMap;

                //Iterate through the ICDItems List of the ProcedureCharge, only save the ones that are mapped 
                foreach (ICDItem icdItem in m_ProcedureCharge.ICDItems)
                {
                    // Reads the items rather than the boxes; items with either id empty are
                    // skipped, so unused rows are not saved.
                    if (!String.IsNullOrEmpty(icdItem.ICD9_Id) && !String.IsNullOrEmpty(icdItem.ICD10_Id))
                    {
                        encIcdMap = new EncIcdMapping();
                        encIcdMap.EncId = m_ProcedureCharge.EncId;
                        encIcdMap.Icd9_Id = icdItem.ICD9_Id;
                        encIcdMap.Icd10_Id = icdItem.ICD10_Id;
                        encIcdMap.Icd9_Description = icdItem.ICD9_Description;
                        encIcdMap.Icd10_Description = icdItem.ICD10_Description;
                        encIcdMap.UserId = m_ProcedureCharge.UserId;
                        // The item's UniqId is passed on with the pair to the save.
                        encIcdMap.UniqId = icdItem.UniqId;
                        SaveOK = encIcdMapHelper.SaveMapping(encIcdMap);

                        // Stops at the first failed save; pairs saved earlier in the loop stay
                        // saved and the dialog stays open.
                        if (!SaveOK)
                        {
                            this.DialogResult = DialogResult.None;
                            return;
                        }
                    }
                }

            }
            catch (Exception ex) { this.DialogResult = DialogResult.None; CatchHandler(ex); }
        }

        #region Helper Methods
        /// <summary>
        /// Counts the rows the scenario fill can use: the clicked row plus rows with both boxes
        /// empty, with the same test as the fill loop so the count matches the rows that loop will
        /// write.
        /// </summary>
        private List<Control> GetEmptyControls(Control currentICD9ctrl)
        {
            List<Control> controls = new List<Control>();
            try
            {
                for (int i = 0; i < m_ICD9Edits.Count; i++)
                {
                    if (currentICD9ctrl == m_ICD9Edits[i] || ((String.IsNullOrEmpty(m_ICD9Edits[i].Text)) && String.IsNullOrEmpty(m_ICD10Edits[i].Text)))
                    {
                        controls.Add(txtICD10_1);
                    }
                }
            }
            catch (Exception ex) { CatchHandler(ex); }

            // On an exception, returns the entries gathered so far, so the caller sees a lower
            // count.
            return controls;
        }

        #endregion

        /// <summary>
        /// Shows data related to an exception
        /// runtimeSourceInfo and UI representation
        /// </summary>
        private void CatchHandler(Exception eEx)
        {
            // Builds a message naming the method that called this handler, followed by the
            // exception message.
            string methodSourceInfo = String.Empty;
            StackTrace stackTrace = new StackTrace();
            // Frame 0 is this method, so frame 1 is the method whose catch block called it.
            if (stackTrace.FrameCount >= 1 && stackTrace.GetFrame(1) != null)
            {
                System.Reflection.MethodBase method = stackTrace.GetFrame(1).GetMethod();
                methodSourceInfo = "Namespace: " + method.DeclaringType.FullName + "\nFuntion: " + method.Name;
            }
            // A null exception still shows a message, with only the caller information.
            if (eEx == null)
            {
                MessageBox.Show(methodSourceInfo + ": No Message");
            }
            else
            {
                Type exType = eEx.GetType();
                String exMsg = eEx.Message;
                MessageBox.Show(methodSourceInfo + "\n" + exMsg);
            }
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // The components container holds the tool tip and the binding source, so both are
            // disposed with the form.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Builds the dialog: rows 1 to 6 in the left column and 7 to 12 in the right, each with a
        /// label, read-only ICD9 and ICD10 boxes and a "..." button wired to its row handler. OK
        /// returns DialogResult.OK and Cancel returns Cancel; Load is wired to colour rows and set
        /// tool tips.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.label1 = new System.Windows.Forms.Label();
            this.txtServiceItemId = new System.Windows.Forms.TextBox();
            this.procedureChargeBindingSource = new System.Windows.Forms.BindingSource(this.components);
            this.label2 = new System.Windows.Forms.Label();
            this.txtServiceItemDescription = new System.Windows.Forms.TextBox();
            this.lblDx1 = new System.Windows.Forms.Label();
            this.txtICD9_1 = new System.Windows.Forms.TextBox();
            this.txtICD10_1 = new System.Windows.Forms.TextBox();
            this.btnICD10_1 = new System.Windows.Forms.Button();
            this.btnICD10_2 = new System.Windows.Forms.Button();
            this.txtICD10_2 = new System.Windows.Forms.TextBox();
            this.txtICD9_2 = new System.Windows.Forms.TextBox();
            this.lblDx2 = new System.Windows.Forms.Label();
            this.btnICD10_3 = new System.Windows.Forms.Button();
            this.txtICD10_3 = new System.Windows.Forms.TextBox();
            this.txtICD9_3 = new System.Windows.Forms.TextBox();
            this.lblDx3 = new System.Windows.Forms.Label();
            this.btnICD10_4 = new System.Windows.Forms.Button();
            this.txtICD10_4 = new System.Windows.Forms.TextBox();
            this.txtICD9_4 = new System.Windows.Forms.TextBox();
            this.lblDx4 = new System.Windows.Forms.Label();
            this.btnICD10_5 = new System.Windows.Forms.Button();
            this.txtICD10_5 = new System.Windows.Forms.TextBox();
            this.txtICD9_5 = new System.Windows.Forms.TextBox();
            this.lblDx5 = new System.Windows.Forms.Label();
            this.btnICD10_6 = new System.Windows.Forms.Button();
            this.txtICD10_6 = new System.Windows.Forms.TextBox();
            this.txtICD9_6 = new System.Windows.Forms.TextBox();
            this.lblDx6 = new System.Windows.Forms.Label();
            this.btnICD10_7 = new System.Windows.Forms.Button();
            this.txtICD10_7 = new System.Windows.Forms.TextBox();
            this.txtICD9_7 = new System.Windows.Forms.TextBox();
            this.lblDx7 = new System.Windows.Forms.Label();
            this.btnICD10_8 = new System.Windows.Forms.Button();
            this.txtICD10_8 = new System.Windows.Forms.TextBox();
            this.txtICD9_8 = new System.Windows.Forms.TextBox();
            this.lblDx8 = new System.Windows.Forms.Label();
            this.btnICD10_9 = new System.Windows.Forms.Button();
            this.txtICD10_9 = new System.Windows.Forms.TextBox();
            this.txtICD9_9 = new System.Windows.Forms.TextBox();
            this.lblDx9 = new System.Windows.Forms.Label();
            this.btnICD10_10 = new System.Windows.Forms.Button();
            this.txtICD10_10 = new System.Windows.Forms.TextBox();
            this.txtICD9_10 = new System.Windows.Forms.TextBox();
            this.lblDx10 = new System.Windows.Forms.Label();
            this.btnICD10_11 = new System.Windows.Forms.Button();
            this.txtICD10_11 = new System.Windows.Forms.TextBox();
            this.txtICD9_11 = new System.Windows.Forms.TextBox();
            this.lblDx11 = new System.Windows.Forms.Label();
            this.btnICD10_12 = new System.Windows.Forms.Button();
            this.txtICD10_12 = new System.Windows.Forms.TextBox();
            this.txtICD9_12 = new System.Windows.Forms.TextBox();
            this.lblDx12 = new System.Windows.Forms.Label();
            this.toolTip1 = new System.Windows.Forms.ToolTip(this.components);
            this.btnOK = new System.Windows.Forms.Button();
            this.button1 = new System.Windows.Forms.Button();
            this.label3 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            ((System.ComponentModel.ISupportInitialize)(this.procedureChargeBindingSource)).BeginInit();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(14, 10);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(92, 15);
            this.label1.TabIndex = 0;
            this.label1.Text = "Service Item ID:";
            // 
            // txtServiceItemId
            // 
            this.txtServiceItemId.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtServiceItemId.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.procedureChargeBindingSource, "ServiceItemId", true));
            this.txtServiceItemId.Location = new System.Drawing.Point(163, 7);
            this.txtServiceItemId.Name = "txtServiceItemId";
            this.txtServiceItemId.ReadOnly = true;
            this.txtServiceItemId.Size = new System.Drawing.Size(158, 21);
            this.txtServiceItemId.TabIndex = 1;
            // 
            // procedureChargeBindingSource
            // 
            this.procedureChargeBindingSource.DataSource = typeof(ProcedureCharge);
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Location = new System.Drawing.Point(10, 40);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(142, 15);
            this.label2.TabIndex = 2;
            this.label2.Text = "Service Item Description:";
            // 
            // txtServiceItemDescription
            // 
            this.txtServiceItemDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.txtServiceItemDescription.DataBindings.Add(new System.Windows.Forms.Binding("Text", this.procedureChargeBindingSource, "ServiceItemDescription", true));
            this.txtServiceItemDescription.Location = new System.Drawing.Point(163, 37);
            this.txtServiceItemDescription.Name = "txtServiceItemDescription";
            this.txtServiceItemDescription.ReadOnly = true;
            this.txtServiceItemDescription.Size = new System.Drawing.Size(396, 21);
            this.txtServiceItemDescription.TabIndex = 3;
            // 
            // lblDx1
            // 
            this.lblDx1.AutoSize = true;
            this.lblDx1.Location = new System.Drawing.Point(14, 93);
            this.lblDx1.Name = "lblDx1";
            this.lblDx1.Size = new System.Drawing.Size(35, 15);
            this.lblDx1.TabIndex = 4;
            this.lblDx1.Text = "Dx 1:";
            // 
            // txtICD9_1
            // 
            this.txtICD9_1.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD9_1.Location = new System.Drawing.Point(58, 89);
            this.txtICD9_1.Name = "txtICD9_1";
            this.txtICD9_1.ReadOnly = true;
            this.txtICD9_1.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_1.TabIndex = 5;
            // 
            // txtICD10_1
            // 
            this.txtICD10_1.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD10_1.Location = new System.Drawing.Point(142, 89);
            this.txtICD10_1.Name = "txtICD10_1";
            this.txtICD10_1.ReadOnly = true;
            this.txtICD10_1.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_1.TabIndex = 6;
            // 
            // btnICD10_1
            // 
            this.btnICD10_1.Location = new System.Drawing.Point(226, 87);
            this.btnICD10_1.Name = "btnICD10_1";
            this.btnICD10_1.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_1.TabIndex = 7;
            this.btnICD10_1.Text = "...";
            this.btnICD10_1.UseVisualStyleBackColor = true;
            this.btnICD10_1.Click += new System.EventHandler(this.btnICD10_1_Click);
            // 
            // btnICD10_2
            // 
            this.btnICD10_2.Location = new System.Drawing.Point(226, 117);
            this.btnICD10_2.Name = "btnICD10_2";
            this.btnICD10_2.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_2.TabIndex = 11;
            this.btnICD10_2.Text = "...";
            this.btnICD10_2.UseVisualStyleBackColor = true;
            this.btnICD10_2.Click += new System.EventHandler(this.btnICD10_2_Click);
            // 
            // txtICD10_2
            // 
            this.txtICD10_2.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD10_2.Location = new System.Drawing.Point(142, 119);
            this.txtICD10_2.Name = "txtICD10_2";
            this.txtICD10_2.ReadOnly = true;
            this.txtICD10_2.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_2.TabIndex = 10;
            // 
            // txtICD9_2
            // 
            this.txtICD9_2.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD9_2.Location = new System.Drawing.Point(58, 119);
            this.txtICD9_2.Name = "txtICD9_2";
            this.txtICD9_2.ReadOnly = true;
            this.txtICD9_2.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_2.TabIndex = 9;
            // 
            // lblDx2
            // 
            this.lblDx2.AutoSize = true;
            this.lblDx2.Location = new System.Drawing.Point(14, 123);
            this.lblDx2.Name = "lblDx2";
            this.lblDx2.Size = new System.Drawing.Size(35, 15);
            this.lblDx2.TabIndex = 8;
            this.lblDx2.Text = "Dx 2:";
            // 
            // btnICD10_3
            // 
            this.btnICD10_3.Location = new System.Drawing.Point(226, 147);
            this.btnICD10_3.Name = "btnICD10_3";
            this.btnICD10_3.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_3.TabIndex = 15;
            this.btnICD10_3.Text = "...";
            this.btnICD10_3.UseVisualStyleBackColor = true;
            this.btnICD10_3.Click += new System.EventHandler(this.btnICD10_3_Click);
            // 
            // txtICD10_3
            // 
            this.txtICD10_3.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD10_3.Location = new System.Drawing.Point(142, 149);
            this.txtICD10_3.Name = "txtICD10_3";
            this.txtICD10_3.ReadOnly = true;
            this.txtICD10_3.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_3.TabIndex = 14;
            // 
            // txtICD9_3
            // 
            this.txtICD9_3.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD9_3.Location = new System.Drawing.Point(58, 149);
            this.txtICD9_3.Name = "txtICD9_3";
            this.txtICD9_3.ReadOnly = true;
            this.txtICD9_3.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_3.TabIndex = 13;
            // 
            // lblDx3
            // 
            this.lblDx3.AutoSize = true;
            this.lblDx3.Location = new System.Drawing.Point(14, 153);
            this.lblDx3.Name = "lblDx3";
            this.lblDx3.Size = new System.Drawing.Size(35, 15);
            this.lblDx3.TabIndex = 12;
            this.lblDx3.Text = "Dx 3:";
            // 
            // btnICD10_4
            // 
            this.btnICD10_4.Location = new System.Drawing.Point(226, 177);
            this.btnICD10_4.Name = "btnICD10_4";
            this.btnICD10_4.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_4.TabIndex = 19;
            this.btnICD10_4.Text = "...";
            this.btnICD10_4.UseVisualStyleBackColor = true;
            this.btnICD10_4.Click += new System.EventHandler(this.btnICD10_4_Click);
            // 
            // txtICD10_4
            // 
            this.txtICD10_4.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD10_4.Location = new System.Drawing.Point(142, 179);
            this.txtICD10_4.Name = "txtICD10_4";
            this.txtICD10_4.ReadOnly = true;
            this.txtICD10_4.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_4.TabIndex = 18;
            // 
            // txtICD9_4
            // 
            this.txtICD9_4.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD9_4.Location = new System.Drawing.Point(58, 179);
            this.txtICD9_4.Name = "txtICD9_4";
            this.txtICD9_4.ReadOnly = true;
            this.txtICD9_4.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_4.TabIndex = 17;
            // 
            // lblDx4
            // 
            this.lblDx4.AutoSize = true;
            this.lblDx4.Location = new System.Drawing.Point(14, 183);
            this.lblDx4.Name = "lblDx4";
            this.lblDx4.Size = new System.Drawing.Size(35, 15);
            this.lblDx4.TabIndex = 16;
            this.lblDx4.Text = "Dx 4:";
            // 
            // btnICD10_5
            // 
            this.btnICD10_5.Location = new System.Drawing.Point(226, 207);
            this.btnICD10_5.Name = "btnICD10_5";
            this.btnICD10_5.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_5.TabIndex = 23;
            this.btnICD10_5.Text = "...";
            this.btnICD10_5.UseVisualStyleBackColor = true;
            this.btnICD10_5.Click += new System.EventHandler(this.btnICD10_5_Click);
            // 
            // txtICD10_5
            // 
            this.txtICD10_5.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD10_5.Location = new System.Drawing.Point(142, 209);
            this.txtICD10_5.Name = "txtICD10_5";
            this.txtICD10_5.ReadOnly = true;
            this.txtICD10_5.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_5.TabIndex = 22;
            // 
            // txtICD9_5
            // 
            this.txtICD9_5.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD9_5.Location = new System.Drawing.Point(58, 209);
            this.txtICD9_5.Name = "txtICD9_5";
            this.txtICD9_5.ReadOnly = true;
            this.txtICD9_5.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_5.TabIndex = 21;
            // 
            // lblDx5
            // 
            this.lblDx5.AutoSize = true;
            this.lblDx5.Location = new System.Drawing.Point(14, 213);
            this.lblDx5.Name = "lblDx5";
            this.lblDx5.Size = new System.Drawing.Size(35, 15);
            this.lblDx5.TabIndex = 20;
            this.lblDx5.Text = "Dx 5:";
            // 
            // btnICD10_6
            // 
            this.btnICD10_6.Location = new System.Drawing.Point(226, 237);
            this.btnICD10_6.Name = "btnICD10_6";
            this.btnICD10_6.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_6.TabIndex = 27;
            this.btnICD10_6.Text = "...";
            this.btnICD10_6.UseVisualStyleBackColor = true;
            this.btnICD10_6.Click += new System.EventHandler(this.btnICD10_6_Click);
            // 
            // txtICD10_6
            // 
            this.txtICD10_6.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD10_6.Location = new System.Drawing.Point(142, 239);
            this.txtICD10_6.Name = "txtICD10_6";
            this.txtICD10_6.ReadOnly = true;
            this.txtICD10_6.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_6.TabIndex = 26;
            // 
            // txtICD9_6
            // 
            this.txtICD9_6.BackColor = System.Drawing.SystemColors.Control;
            this.txtICD9_6.Location = new System.Drawing.Point(58, 239);
            this.txtICD9_6.Name = "txtICD9_6";
            this.txtICD9_6.ReadOnly = true;
            this.txtICD9_6.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_6.TabIndex = 25;
            // 
            // lblDx6
            // 
            this.lblDx6.AutoSize = true;
            this.lblDx6.Location = new System.Drawing.Point(14, 243);
            this.lblDx6.Name = "lblDx6";
            this.lblDx6.Size = new System.Drawing.Size(35, 15);
            this.lblDx6.TabIndex = 24;
            this.lblDx6.Text = "Dx 6:";
            // 
            // btnICD10_7
            // 
            this.btnICD10_7.Location = new System.Drawing.Point(531, 87);
            this.btnICD10_7.Name = "btnICD10_7";
            this.btnICD10_7.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_7.TabIndex = 31;
            this.btnICD10_7.Text = "...";
            this.btnICD10_7.UseVisualStyleBackColor = true;
            this.btnICD10_7.Click += new System.EventHandler(this.btnICD10_7_Click);
            // 
            // txtICD10_7
            // 
            this.txtICD10_7.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD10_7.Location = new System.Drawing.Point(447, 89);
            this.txtICD10_7.Name = "txtICD10_7";
            this.txtICD10_7.ReadOnly = true;
            this.txtICD10_7.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_7.TabIndex = 30;
            // 
            // txtICD9_7
            // 
            this.txtICD9_7.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD9_7.Location = new System.Drawing.Point(363, 89);
            this.txtICD9_7.Name = "txtICD9_7";
            this.txtICD9_7.ReadOnly = true;
            this.txtICD9_7.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_7.TabIndex = 29;
            // 
            // lblDx7
            // 
            this.lblDx7.AutoSize = true;
            this.lblDx7.Location = new System.Drawing.Point(318, 93);
            this.lblDx7.Name = "lblDx7";
            this.lblDx7.Size = new System.Drawing.Size(35, 15);
            this.lblDx7.TabIndex = 28;
            this.lblDx7.Text = "Dx 7:";
            // 
            // btnICD10_8
            // 
            this.btnICD10_8.Location = new System.Drawing.Point(531, 117);
            this.btnICD10_8.Name = "btnICD10_8";
            this.btnICD10_8.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_8.TabIndex = 35;
            this.btnICD10_8.Text = "...";
            this.btnICD10_8.UseVisualStyleBackColor = true;
            this.btnICD10_8.Click += new System.EventHandler(this.btnICD10_8_Click);
            // 
            // txtICD10_8
            // 
            this.txtICD10_8.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD10_8.Location = new System.Drawing.Point(447, 119);
            this.txtICD10_8.Name = "txtICD10_8";
            this.txtICD10_8.ReadOnly = true;
            this.txtICD10_8.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_8.TabIndex = 34;
            // 
            // txtICD9_8
            // 
            this.txtICD9_8.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD9_8.Location = new System.Drawing.Point(363, 119);
            this.txtICD9_8.Name = "txtICD9_8";
            this.txtICD9_8.ReadOnly = true;
            this.txtICD9_8.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_8.TabIndex = 33;
            // 
            // lblDx8
            // 
            this.lblDx8.AutoSize = true;
            this.lblDx8.Location = new System.Drawing.Point(318, 123);
            this.lblDx8.Name = "lblDx8";
            this.lblDx8.Size = new System.Drawing.Size(35, 15);
            this.lblDx8.TabIndex = 32;
            this.lblDx8.Text = "Dx 8:";
            // 
            // btnICD10_9
            // 
            this.btnICD10_9.Location = new System.Drawing.Point(531, 147);
            this.btnICD10_9.Name = "btnICD10_9";
            this.btnICD10_9.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_9.TabIndex = 39;
            this.btnICD10_9.Text = "...";
            this.btnICD10_9.UseVisualStyleBackColor = true;
            this.btnICD10_9.Click += new System.EventHandler(this.btnICD10_9_Click);
            // 
            // txtICD10_9
            // 
            this.txtICD10_9.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD10_9.Location = new System.Drawing.Point(447, 149);
            this.txtICD10_9.Name = "txtICD10_9";
            this.txtICD10_9.ReadOnly = true;
            this.txtICD10_9.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_9.TabIndex = 38;
            // 
            // txtICD9_9
            // 
            this.txtICD9_9.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD9_9.Location = new System.Drawing.Point(363, 149);
            this.txtICD9_9.Name = "txtICD9_9";
            this.txtICD9_9.ReadOnly = true;
            this.txtICD9_9.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_9.TabIndex = 37;
            // 
            // lblDx9
            // 
            this.lblDx9.AutoSize = true;
            this.lblDx9.Location = new System.Drawing.Point(318, 153);
            this.lblDx9.Name = "lblDx9";
            this.lblDx9.Size = new System.Drawing.Size(35, 15);
            this.lblDx9.TabIndex = 36;
            this.lblDx9.Text = "Dx 9:";
            // 
            // btnICD10_10
            // 
            this.btnICD10_10.Location = new System.Drawing.Point(531, 177);
            this.btnICD10_10.Name = "btnICD10_10";
            this.btnICD10_10.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_10.TabIndex = 43;
            this.btnICD10_10.Text = "...";
            this.btnICD10_10.UseVisualStyleBackColor = true;
            this.btnICD10_10.Click += new System.EventHandler(this.btnICD10_10_Click);
            // 
            // txtICD10_10
            // 
            this.txtICD10_10.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD10_10.Location = new System.Drawing.Point(447, 179);
            this.txtICD10_10.Name = "txtICD10_10";
            this.txtICD10_10.ReadOnly = true;
            this.txtICD10_10.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_10.TabIndex = 42;
            // 
            // txtICD9_10
            // 
            this.txtICD9_10.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD9_10.Location = new System.Drawing.Point(363, 179);
            this.txtICD9_10.Name = "txtICD9_10";
            this.txtICD9_10.ReadOnly = true;
            this.txtICD9_10.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_10.TabIndex = 41;
            // 
            // lblDx10
            // 
            this.lblDx10.AutoSize = true;
            this.lblDx10.Location = new System.Drawing.Point(318, 183);
            this.lblDx10.Name = "lblDx10";
            this.lblDx10.Size = new System.Drawing.Size(42, 15);
            this.lblDx10.TabIndex = 40;
            this.lblDx10.Text = "Dx 10:";
            // 
            // btnICD10_11
            // 
            this.btnICD10_11.Location = new System.Drawing.Point(531, 207);
            this.btnICD10_11.Name = "btnICD10_11";
            this.btnICD10_11.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_11.TabIndex = 47;
            this.btnICD10_11.Text = "...";
            this.btnICD10_11.UseVisualStyleBackColor = true;
            this.btnICD10_11.Click += new System.EventHandler(this.btnICD10_11_Click);
            // 
            // txtICD10_11
            // 
            this.txtICD10_11.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD10_11.Location = new System.Drawing.Point(447, 209);
            this.txtICD10_11.Name = "txtICD10_11";
            this.txtICD10_11.ReadOnly = true;
            this.txtICD10_11.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_11.TabIndex = 46;
            // 
            // txtICD9_11
            // 
            this.txtICD9_11.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD9_11.Location = new System.Drawing.Point(363, 209);
            this.txtICD9_11.Name = "txtICD9_11";
            this.txtICD9_11.ReadOnly = true;
            this.txtICD9_11.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_11.TabIndex = 45;
            // 
            // lblDx11
            // 
            this.lblDx11.AutoSize = true;
            this.lblDx11.Location = new System.Drawing.Point(318, 213);
            this.lblDx11.Name = "lblDx11";
            this.lblDx11.Size = new System.Drawing.Size(42, 15);
            this.lblDx11.TabIndex = 44;
            this.lblDx11.Text = "Dx 11:";
            // 
            // btnICD10_12
            // 
            this.btnICD10_12.Location = new System.Drawing.Point(531, 237);
            this.btnICD10_12.Name = "btnICD10_12";
            this.btnICD10_12.Size = new System.Drawing.Size(29, 25);
            this.btnICD10_12.TabIndex = 51;
            this.btnICD10_12.Text = "...";
            this.btnICD10_12.UseVisualStyleBackColor = true;
            this.btnICD10_12.Click += new System.EventHandler(this.btnICD10_12_Click);
            // 
            // txtICD10_12
            // 
            this.txtICD10_12.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD10_12.Location = new System.Drawing.Point(447, 239);
            this.txtICD10_12.Name = "txtICD10_12";
            this.txtICD10_12.ReadOnly = true;
            this.txtICD10_12.Size = new System.Drawing.Size(76, 21);
            this.txtICD10_12.TabIndex = 50;
            // 
            // txtICD9_12
            // 
            this.txtICD9_12.BackColor = System.Drawing.SystemColors.ButtonFace;
            this.txtICD9_12.Location = new System.Drawing.Point(363, 239);
            this.txtICD9_12.Name = "txtICD9_12";
            this.txtICD9_12.ReadOnly = true;
            this.txtICD9_12.Size = new System.Drawing.Size(76, 21);
            this.txtICD9_12.TabIndex = 49;
            // 
            // lblDx12
            // 
            this.lblDx12.AutoSize = true;
            this.lblDx12.Location = new System.Drawing.Point(318, 243);
            this.lblDx12.Name = "lblDx12";
            this.lblDx12.Size = new System.Drawing.Size(42, 15);
            this.lblDx12.TabIndex = 48;
            this.lblDx12.Text = "Dx 12:";
            // 
            // btnOK
            // 
            this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnOK.Location = new System.Drawing.Point(403, 283);
            this.btnOK.Name = "btnOK";
            this.btnOK.Size = new System.Drawing.Size(75, 25);
            this.btnOK.TabIndex = 52;
            this.btnOK.Text = "OK";
            this.btnOK.UseVisualStyleBackColor = true;
            this.btnOK.Click += new System.EventHandler(this.btnOK_Click);
            // 
            // button1
            // 
            this.button1.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.button1.Location = new System.Drawing.Point(484, 283);
            this.button1.Name = "button1";
            this.button1.Size = new System.Drawing.Size(75, 25);
            this.button1.TabIndex = 53;
            this.button1.Text = "Cancel";
            this.button1.UseVisualStyleBackColor = true;
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.Location = new System.Drawing.Point(55, 71);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(34, 15);
            this.label3.TabIndex = 54;
            this.label3.Text = "ICD9";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Location = new System.Drawing.Point(139, 71);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(41, 15);
            this.label4.TabIndex = 55;
            this.label4.Text = "ICD10";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.Location = new System.Drawing.Point(444, 71);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(41, 15);
            this.label5.TabIndex = 57;
            this.label5.Text = "ICD10";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.Location = new System.Drawing.Point(360, 71);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(34, 15);
            this.label6.TabIndex = 56;
            this.label6.Text = "ICD9";
            // 
            // ProcedureChargeMappingForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 15F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.White;
            this.ClientSize = new System.Drawing.Size(582, 324);
            this.Controls.Add(this.label5);
            this.Controls.Add(this.label6);
            this.Controls.Add(this.label4);
            this.Controls.Add(this.label3);
            this.Controls.Add(this.button1);
            this.Controls.Add(this.btnOK);
            this.Controls.Add(this.btnICD10_12);
            this.Controls.Add(this.txtICD10_12);
            this.Controls.Add(this.txtICD9_12);
            this.Controls.Add(this.lblDx12);
            this.Controls.Add(this.btnICD10_11);
            this.Controls.Add(this.txtICD10_11);
            this.Controls.Add(this.txtICD9_11);
            this.Controls.Add(this.lblDx11);
            this.Controls.Add(this.btnICD10_10);
            this.Controls.Add(this.txtICD10_10);
            this.Controls.Add(this.txtICD9_10);
            this.Controls.Add(this.lblDx10);
            this.Controls.Add(this.btnICD10_9);
            this.Controls.Add(this.txtICD10_9);
            this.Controls.Add(this.txtICD9_9);
            this.Controls.Add(this.lblDx9);
            this.Controls.Add(this.btnICD10_8);
            this.Controls.Add(this.txtICD10_8);
            this.Controls.Add(this.txtICD9_8);
            this.Controls.Add(this.lblDx8);
            this.Controls.Add(this.btnICD10_7);
            this.Controls.Add(this.txtICD10_7);
            this.Controls.Add(this.txtICD9_7);
            this.Controls.Add(this.lblDx7);
            this.Controls.Add(this.btnICD10_6);
            this.Controls.Add(this.txtICD10_6);
            this.Controls.Add(this.txtICD9_6);
            this.Controls.Add(this.lblDx6);
            this.Controls.Add(this.btnICD10_5);
            this.Controls.Add(this.txtICD10_5);
            this.Controls.Add(this.txtICD9_5);
            this.Controls.Add(this.lblDx5);
            this.Controls.Add(this.btnICD10_4);
            this.Controls.Add(this.txtICD10_4);
            this.Controls.Add(this.txtICD9_4);
            this.Controls.Add(this.lblDx4);
            this.Controls.Add(this.btnICD10_3);
            this.Controls.Add(this.txtICD10_3);
            this.Controls.Add(this.txtICD9_3);
            this.Controls.Add(this.lblDx3);
            this.Controls.Add(this.btnICD10_2);
            this.Controls.Add(this.txtICD10_2);
            this.Controls.Add(this.txtICD9_2);
            this.Controls.Add(this.lblDx2);
            this.Controls.Add(this.btnICD10_1);
            this.Controls.Add(this.txtICD10_1);
            this.Controls.Add(this.txtICD9_1);
            this.Controls.Add(this.lblDx1);
            this.Controls.Add(this.txtServiceItemDescription);
            this.Controls.Add(this.label2);
            this.Controls.Add(this.txtServiceItemId);
            this.Controls.Add(this.label1);
            this.Font = new System.Drawing.Font("Microsoft Sans Serif", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "ProcedureChargeMappingForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Procedure Charge Mapping";
            this.Load += new System.EventHandler(this.ProcedureChargeMappingForm_Load);
            ((System.ComponentModel.ISupportInitialize)(this.procedureChargeBindingSource)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.TextBox txtServiceItemId;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.TextBox txtServiceItemDescription;
        private System.Windows.Forms.Label lblDx1;
        private System.Windows.Forms.TextBox txtICD9_1;
        private System.Windows.Forms.TextBox txtICD10_1;
        private System.Windows.Forms.Button btnICD10_1;
        private System.Windows.Forms.Button btnICD10_2;
        private System.Windows.Forms.TextBox txtICD10_2;
        private System.Windows.Forms.TextBox txtICD9_2;
        private System.Windows.Forms.Label lblDx2;
        private System.Windows.Forms.Button btnICD10_3;
        private System.Windows.Forms.TextBox txtICD10_3;
        private System.Windows.Forms.TextBox txtICD9_3;
        private System.Windows.Forms.Label lblDx3;
        private System.Windows.Forms.Button btnICD10_4;
        private System.Windows.Forms.TextBox txtICD10_4;
        private System.Windows.Forms.TextBox txtICD9_4;
        private System.Windows.Forms.Label lblDx4;
        private System.Windows.Forms.Button btnICD10_5;
        private System.Windows.Forms.TextBox txtICD10_5;
        private System.Windows.Forms.TextBox txtICD9_5;
        private System.Windows.Forms.Label lblDx5;
        private System.Windows.Forms.Button btnICD10_6;
        private System.Windows.Forms.TextBox txtICD10_6;
        private System.Windows.Forms.TextBox txtICD9_6;
        private System.Windows.Forms.Label lblDx6;
        private System.Windows.Forms.Button btnICD10_7;
        private System.Windows.Forms.TextBox txtICD10_7;
        private System.Windows.Forms.TextBox txtICD9_7;
        private System.Windows.Forms.Label lblDx7;
        private System.Windows.Forms.Button btnICD10_8;
        private System.Windows.Forms.TextBox txtICD10_8;
        private System.Windows.Forms.TextBox txtICD9_8;
        private System.Windows.Forms.Label lblDx8;
        private System.Windows.Forms.Button btnICD10_9;
        private System.Windows.Forms.TextBox txtICD10_9;
        private System.Windows.Forms.TextBox txtICD9_9;
        private System.Windows.Forms.Label lblDx9;
        private System.Windows.Forms.Button btnICD10_10;
        private System.Windows.Forms.TextBox txtICD10_10;
        private System.Windows.Forms.TextBox txtICD9_10;
        private System.Windows.Forms.Label lblDx10;
        private System.Windows.Forms.Button btnICD10_11;
        private System.Windows.Forms.TextBox txtICD10_11;
        private System.Windows.Forms.TextBox txtICD9_11;
        private System.Windows.Forms.Label lblDx11;
        private System.Windows.Forms.Button btnICD10_12;
        private System.Windows.Forms.TextBox txtICD10_12;
        private System.Windows.Forms.TextBox txtICD9_12;
        private System.Windows.Forms.Label lblDx12;
        /// <summary>
        /// Supplies the service item id and description boxes; its data source is set to the charge
        /// in the constructor.
        /// </summary>
        private System.Windows.Forms.BindingSource procedureChargeBindingSource;
        /// <summary>
        /// Shows each box's code description and also stores the ICD9 description that scenario
        /// fills copy onto items.
        /// </summary>
        private System.Windows.Forms.ToolTip toolTip1;
        private System.Windows.Forms.Button btnOK;
        /// <summary>
        /// The Cancel button; it has no handler, so cancelling leaves the data as the matchers last
        /// changed it.
        /// </summary>
        private System.Windows.Forms.Button button1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label6;
    }
}
