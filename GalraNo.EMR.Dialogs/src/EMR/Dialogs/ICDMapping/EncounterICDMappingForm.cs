/*
 * Runs a modal dual-coding dialog that pairs ICD-9 and ICD-10 codes for one encounter and saves
 * those pairs. Construction loads the encounter's diagnoses object and can seed it with extra
 * codes. Load then builds a header line from a user preference, merges saved mappings with the
 * encounter's diagnosis codes, auto-fills pairs that have a single match and shows period-specific
 * column labels. Clicking a row's button cell opens a picker for the other code set, after which
 * the list is re-sorted, rebound to the grid and recolored. OK saves removed pairs first and then
 * every complete pair, and keeps the dialog open if a save fails.
 */
#region using declarations

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Diagnostics;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.DataHelpers;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.Dialogs;
using CodeItem = GalraNo.EMR.Dialogs.ProcedureChargeMapping.CodeItem;

#endregion

namespace GalraNo.EMR.Dialogs.ICDMapping
{

    public partial class EncounterICDMappingForm : Form
    {
        /// <summary>
        /// Holds the encounter data and the ICDItems list the grid shows. The list object is
        /// replaced each time it is re-sorted, so code must re-read ICDItems rather than keep a
        /// reference to an earlier list.
        /// </summary>
        private EncounterDiagnoses m_EncounterDiagnoses;
        /// <summary>
        /// Index of the button column in the grid. It matches the third column added in the
        /// designer, between the two ICD-9 columns (0, 1) and the two ICD-10 columns (3, 4).
        /// </summary>
        private int m_nButtonColumn = 2;
        /// <summary>
        /// Distinct codes that belonged to the encounter before any mapping was loaded. The click
        /// handler uses them to decide which direction a row is mapped in.
        /// </summary>
        private List<string> m_sOriginalIDs = new List<string>();
        /// <summary>
        /// Rows removed during a 9-to-10 re-mapping that were not new. btnOK_Click saves them with
        /// their Deleted status before it saves the remaining rows.
        /// </summary>
        private List<ICDItem> DeleteMelist = new List<ICDItem>();




        /// <summary>
        /// Every public constructor chains here, so the controls exist before the constructor body
        /// touches the encounter data.
        /// </summary>
        private EncounterICDMappingForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Adds a bare row for each extra code. BindBackfillandMatch reads these ICD9_Id values
        /// into m_sOriginalIDs before it clears the list, so they must be added before the form
        /// loads.
        /// </summary>
        public EncounterICDMappingForm(Guid gEncId, string[] collectionOfUnknownIDs):this()
        {
            try
            {
                m_EncounterDiagnoses = new EncounterDiagnoses(gEncId);
                foreach (string sID in collectionOfUnknownIDs)
                {
                    // Blank or whitespace entries are skipped and never become rows.
                    if ( !string.IsNullOrWhiteSpace(sID))
                    {
                        ICDItem item = new ICDItem();
                        item.ICD9_Id = sID;
                        AddItemToMember(item);
                    }
                }
            }
            catch (Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// Loads only the encounter; its diagnosis codes are collected later, when the form loads.
        /// </summary>
        public EncounterICDMappingForm(Guid gEncId):this()
        {
            try
            {
                m_EncounterDiagnoses = new EncounterDiagnoses(gEncId);
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// The order matters: the header needs the encounter data, the grid is filled and colored
        /// next, and then the labels are chosen from the encounter date. Any exception is reported
        /// through CatchHandler and the form stays open.
        /// </summary>
        private void EncounterICDMappingForm_Load(object sender, EventArgs e)
        {
            try
            {
                Guid gEncID;
                // The encounter ID is round-tripped through its string form, and the result
                // decides whether the dialog can continue.
                bool bValid = Guid.TryParse(m_EncounterDiagnoses.EncId.ToString(), out gEncID);
                if (!bValid)
                {
                    MessageBox.Show($"An invalid encounter ID was passed in <{m_EncounterDiagnoses.EncId}>");
                    this.DialogResult = DialogResult.Cancel;
                    this.Close();
                }
                FillEncounterDisplay();
                BindBackfillandMatch();
                HideShowCutoffLabels();
            }
            catch (Exception x)
            {
                CatchHandler(x);
            }
        }

        

        /// <summary>
        /// Builds the header text from '|'-separated segments of the ENCOUNTER_CUSTOM_DISPLAY
        /// preference. A segment may contain several tokens, and each token it contains appends its
        /// own piece. Every piece except the date is preceded by a space.
        /// </summary>
        private void FillEncounterDisplay()
        {
            string sParameter = "ENCOUNTER_CUSTOM_DISPLAY";
            // The first argument is the default used when the user has no such preference. It
            // makes the default a single date-and-time segment.
            string sAttribute = PreferenceHelper.GetUserPreference<string>("{Date}MM/dd/yyyy{Time}hh:mm tt Z",sParameter,true);
            string[] sSplit = sAttribute.Split('|');
            string sValue="";
            GalraNo.EMR.Contracts.LocationContract oLocation;

            try
            {
                foreach (string s in sSplit)
                {
                    if (s.Contains("{Date}"))
                    {
                        // Pairs the encounter timestamp with its stored time zone, so the date is
                        // formatted through ServerDateTime.
                        ServerDateTime senc = new ServerDateTime(m_EncounterDiagnoses.m_encData.EncTimestamp, m_EncounterDiagnoses.m_encData.EncTimestampTimeZone);
                        
                        string t = s;

                        // Trace with the default segment: "{Date}MM/dd/yyyy{Time}hh:mm tt Z"
                        // becomes "MM/dd/yyyy hh:mm tt Z" and then "{0:MM/dd/yyyy hh:mm tt Z}".
                        // The pattern after the colon is passed to ServerDateTime when
                        // string.Format runs.
                        t = t.Replace("{Date}", "");
                        t = t.Replace("{Time}", " ");
                        t = "{0:" + t + "}";
                        sValue += string.Format(t, senc);

                    }
                    // Provider and location are looked up only when their ID is not the empty
                    // string. The ID text is parsed with new Guid, which throws if it is not in
                    // GUID form.
                    if (s.Contains("{Provider}") && m_EncounterDiagnoses.m_encData.RenderingProviderId != string.Empty)
                    {
                        string sName = "";
                        // The text of the segment left after the token removed becomes the name
                        // pattern for Format. For example, the segment "{Provider}L, ff" yields
                        // the last name, a comma and a space, then the first initial followed by
                        // ". ".
                        string sFormat = s.Replace("{Provider}", "");

                        GalraNo.EMR.Contracts.ProviderContract oProv = ProviderHelper.GetProvider(new Guid(m_EncounterDiagnoses.m_encData.RenderingProviderId));

                        if (oProv != null)
                        {
                            NameFormatterEx f = new NameFormatterEx();
                            sName = Format(sFormat, oProv);
                        }
                        sValue += " ";
                        sValue += sName;
                    }

                    // A location that cannot be found adds nothing, not even the separating space.
                    if (s.Contains("{Location}") && m_EncounterDiagnoses.m_encData.LocationId != string.Empty)
                    {
                        oLocation = GalraNo.EMR.Data.LocationHelper.GetLocation(new Guid(m_EncounterDiagnoses.m_encData.LocationId));
                        if (oLocation != null)
                        {
                            sValue += " ";
                            sValue += oLocation.LocationName;
                        }
                    }

                    if (s.Contains("{Remarks}"))
                    {
                        sValue += " ";
                        sValue += m_EncounterDiagnoses.m_encData.Remarks;
                    }
                }

            }
            catch (Exception)
            {
                throw;
            }
            // The label is set only after all segments are processed. An exception inside the loop
            // leaves the designer placeholder text in place.
            this.lblEncounterDescription.Text = sValue;

            
        }

        /// <summary>
        /// Builds the grid rows in five steps: collect the original codes, reload saved mappings,
        /// add rows for codes that still lack one, fill in missing descriptions, then sort, bind
        /// and color.
        /// </summary>
        private void BindBackfillandMatch()
        {
            try
            {
                // The binding source is pointed at the encounter object here and again after the
                // list is replaced below.
                encounterDiagnosesBindingSource.DataSource = m_EncounterDiagnoses;

                DiagnosisDbHelper dbHelper = new DiagnosisDbHelper();
                List<IDiagnosisData> llDiags = new List<IDiagnosisData>();
                // These are the diagnoses recorded on the encounter. Their Icd9cmCodeId holds the
                // code whether it is ICD-9 or ICD-10, as the CodeSystem check further down shows.
                llDiags = dbHelper.GetEncounterPatientDiagnoses(CurrentEnv.practice_id, m_EncounterDiagnoses.EncId, CurrentEnv.bEnterpriseChart);
                // The ICD9_Id values read here come only from rows the constructor added, because
                // the list is cleared right after. Union compares the strings case-sensitively, so
                // "a" and "A" both stay in the result.
                var mappedDiagnoses  = m_EncounterDiagnoses.ICDItems.Select(d => d.ICD9_Id).ToList()
                                        .Union(llDiags.Select(e=>e.Icd9cmCodeId));
                m_sOriginalIDs = mappedDiagnoses.Distinct().ToList();

                // Clearing the list drops the constructor's bare rows. Their codes survive only
                // through m_sOriginalIDs.
                m_EncounterDiagnoses.ICDItems.Clear();
                EncIcdMappingHelper mappingHelper = new EncIcdMappingHelper();
                // Saved pairs come back first and keep their stored UniqId and direction.
                List<EncIcdMapping> mappingList = mappingHelper.GetMapping(m_EncounterDiagnoses.EncId);
                foreach (EncIcdMapping map in mappingList)
                {
                    ICDItem item = new ICDItem();
                    item.ICD9_Id = map.Icd9_Id;
                    item.ICD10_Id = map.Icd10_Id;
                    item.ICD9_Description = map.Icd9_Description;
                    item.ICD10_Description = map.Icd10_Description;
                    item.UniqId = map.UniqId;
                    item.Mapping_Direction = (ICDMappingDirection)map.MappingDirection;
                    // Rows loaded from storage are marked None. Later edits change this status
                    // only to Changed.
                    item.ObjectStatus = GalraNo.EMR.Data.StatusFlag.None;

                    AddItemToMember(item);

                }

                // AlreadyInICDItems ignores case and checks both columns, so a code already
                // present on either side of a saved pair gets no new row.
                foreach (string sID in m_sOriginalIDs)
                {
                    if ( !string.IsNullOrWhiteSpace(sID) && !AlreadyInICDItems(sID))
                    {
                        ICDItem item = new ICDItem();
                        // The first case-insensitive match on the encounter's diagnoses supplies
                        // the UniqId. Without a match the item keeps the UniqId of a new ICDItem.
                        IDiagnosisData dataItem = llDiags.Where(d => String.Compare(d.Icd9cmCodeId, sID, true) == 0).FirstOrDefault();
                        if ( dataItem !=null)
                            item.UniqId = dataItem.Id;

                        // The code's own record decides which side it belongs on. Only CodeSystem
                        // values "10" and "09" produce a row from this branch; any other value
                        // adds nothing.
                        IDiagnosisData diagnosis = dbHelper.GetDiagnosisDetailByDxCodeId(sID);
                        if ( diagnosis != null )
                        {
                            // An ICD-10 code fills the right side and gets ICD-9 filled
                            // automatically only when exactly one scenario exists.
                            if (diagnosis.CodeSystem == "10")
                            {
                                item.ICD10_Id = diagnosis.Icd9cmCodeId;
                                item.ICD10_Description = diagnosis.Description;
                                item.Mapping_Direction = ICDMappingDirection.ICD10_To_ICD9;
                                item.ObjectStatus = GalraNo.EMR.Data.StatusFlag.New;
                                FillIn10to9DirectMatch(ref item);
                                AddItemToMember(item);
                            }
                            else if (diagnosis.CodeSystem == "09")
                            {
                                // An ICD-9 code fills the left side and gets ICD-10 filled
                                // automatically only when the stored procedure returns exactly one
                                // row.
                                item.ICD9_Id = diagnosis.Icd9cmCodeId;
                                item.ICD9_Description = diagnosis.Description;
                                item.Mapping_Direction = ICDMappingDirection.ICD9_To_ICD10;
                                item.ObjectStatus = GalraNo.EMR.Data.StatusFlag.New;
                                FillIn9To10DirectMatch(ref item);
                                AddItemToMember(item);

                            }
                        }
                        else
                        {
                            // A code with no diagnosis record is kept as a bare ICD-9 row with no
                            // description and no partner.
                            item.ICD9_Id = sID;
                            AddItemToMember(item);
                        }


                    }
                }

                // Fills any description still blank, such as those on bare rows, before sorting,
                // because the sort uses the descriptions.
                FillICDDetails();

                // Sorts by ICD-9 description and then ICD-10 description. OrderBy places null keys
                // first, so rows with no ICD-9 description lead the list.
                List<ICDItem> Sorted = m_EncounterDiagnoses.ICDItems.OrderBy(x => x.ICD9_Description).ThenBy(y => y.ICD10_Description).ToList();
                BindingList<ICDItem> bindingItem = new BindingList<ICDItem>(Sorted);
                m_EncounterDiagnoses.ICDItems = bindingItem;
                // Grid row i now shows ICDItems[i]. The coloring loop depends on that one-to-one
                // order.
                dataGridView2.DataSource = m_EncounterDiagnoses.ICDItems;
                encounterDiagnosesBindingSource.DataSource = m_EncounterDiagnoses;

                // Colors must be applied after binding because binding creates the rows. Each
                // rebind creates rows again, so the loop is repeated after every re-sort.
                for (int i = 0; i < m_EncounterDiagnoses.ICDItems.Count; i++)
                    PerformDataGridColorLogic(i);
                dataGridView2.Invalidate();
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// Shows one of two label pairs at the same positions above the grid. Before the cutoff,
        /// the left side is labeled as the day's assessments. On or after it, the right side
        /// carries that label.
        /// </summary>
        private void HideShowCutoffLabels()
        {
            try
            {
                // The cutoff comes from a system setting named icd9_cutoff_date.
                DateTime dtCutoff = SysInfo.GetSysInfoDateTime("icd9_cutoff_date");
                lblBeforeCutoff9.Visible = false;
                lblBeforeCutoff10.Visible = false;
                lblAfterCutoff9.Visible = false;
                lblAfterCutoff10.Visible = false;
                // An encounter exactly at the cutoff counts as after it.
                if ( m_EncounterDiagnoses.m_encData.EncTimestamp >= dtCutoff)
                {
                    lblAfterCutoff9.Visible = true;
                    lblAfterCutoff10.Visible = true;
                }
                else
                {
                    lblBeforeCutoff9.Visible = true;
                    lblBeforeCutoff10.Visible = true;
                }
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// Returns true when sID equals, ignoring case, either the ICD-9 or the ICD-10 code of any
        /// current row. An error is shown and false is returned.
        /// </summary>
        private bool AlreadyInICDItems(string sID)
        {
            try
            {
                for (int i = 0; i < m_EncounterDiagnoses.ICDItems.Count; i++)
                {
                    if (string.Compare(m_EncounterDiagnoses.ICDItems[i].ICD9_Id, sID, true) == 0 || string.Compare(m_EncounterDiagnoses.ICDItems[i].ICD10_Id, sID, true) == 0)
                    {
                        return true;
                    }
                }
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
            return false;
        }

        /// <summary>
        /// Looks up a description only for a side that has a code but a blank description. Lookup
        /// failures leave the description blank, and any exception ends the pass without a message.
        /// </summary>
        private void FillICDDetails()
        {
            try
            {
                DiagnosisDbHelper dbHelper = new DiagnosisDbHelper();
                for (int i = 0; i < m_EncounterDiagnoses.ICDItems.Count; i++)
                {
                    // ICD-9 and ICD-10 codes use the same lookup, GetDiagnosisDetailByDxCodeId.
                    if ( string.IsNullOrWhiteSpace(m_EncounterDiagnoses.ICDItems[i].ICD9_Description) && !string.IsNullOrWhiteSpace(m_EncounterDiagnoses.ICDItems[i].ICD9_Id))
                    {
                        IDiagnosisData diagnosis = dbHelper.GetDiagnosisDetailByDxCodeId(m_EncounterDiagnoses.ICDItems[i].ICD9_Id);

                        if ( diagnosis != null )
                        {
                            m_EncounterDiagnoses.ICDItems[i].ICD9_Description = diagnosis.Description;
                        }
                    }

                    if (string.IsNullOrWhiteSpace(m_EncounterDiagnoses.ICDItems[i].ICD10_Description) && !string.IsNullOrWhiteSpace(m_EncounterDiagnoses.ICDItems[i].ICD10_Id))
                    {
                        IDiagnosisData diagnosis = dbHelper.GetDiagnosisDetailByDxCodeId(m_EncounterDiagnoses.ICDItems[i].ICD10_Id);

                        if (diagnosis != null)
                        {
                            m_EncounterDiagnoses.ICDItems[i].ICD10_Description = diagnosis.Description;
                        }
                    }
                }
            }
            catch ( Exception)
            {
                
            }
        }

        /// <summary>
        /// Fills ICD-10 from a stored-procedure search for the item's ICD-9 code, limited by the
        /// encounter date and the current diagnosis library. Errors are swallowed, and the item is
        /// left as it was.
        /// </summary>
        private void FillIn9To10DirectMatch(ref ICDItem item)
        {
            try
            {
                string sProcName = "ng_search_legacy_dualcoding";
                List<SmartParam> SmartParams = new List<SmartParam>();
                SmartParams.Add(new SmartParam("pi_encounter_date", m_EncounterDiagnoses.m_encData.EncTimestamp));
                SmartParams.Add(new SmartParam("pi_diag_lib_Id", CurrentEnv.diagnosis_code_lib_id));
                if (!string.IsNullOrEmpty(item.ICD9_Id))
                {
                    SmartParams.Add(new SmartParam("pi_search", item.ICD9_Id));
                    using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    {
                        using (SmartDataTable smartData = new SmartDataTable(sProcName, dbClient, SmartParams.ToArray()))
                        {
                            // Exactly one result row is required. With zero or several candidates,
                            // ICD-10 stays empty so that the user picks one later.
                            if (smartData.DataTable.Rows.Count == 1)
                            {
                                item.ICD10_Id = smartData.DataTable.Rows[0]["ICD"].ToString();
                                item.ICD10_Description = smartData.DataTable.Rows[0]["TERM"].ToString();
                            }
                        }
                    }
                }
            }
            catch ( Exception)
            {
                
            }
        }

        /// <summary>
        /// Fills ICD-9 from the mapping scenarios for the item's ICD-10 code. The false argument
        /// selects the 10-to-9 direction, matching perform10To9Mapping. Errors are swallowed.
        /// </summary>
        private void FillIn10to9DirectMatch(ref ICDItem item)
        {
            try
            {
                IList<GalraNo.EMR.Data.ScenarioData> scenarios = GalraNo.EMR.Data.DiagnosisMappingHelper.GetScenarios(item.ICD10_Id, false);
                if (scenarios == null)
                    return;

                // Only a single scenario entry counts as a direct match. Any other count leaves
                // ICD-9 for the user.
                if (!string.IsNullOrEmpty(item.ICD10_Id) && scenarios.Count == 1)
                {
                    item.ICD9_Id = scenarios[0].ConceptCode;
                    item.ICD9_Description = scenarios[0].DisplayTerm;
                }
            }
            catch ( Exception)
            {
                
            }
        }

        /// <summary>
        /// Colors row index red while it has no ICD-10 code and green once it has one. It tags the
        /// button cell Enabled or Disabled to match and sets the cell text from the mapping
        /// direction. It expects grid row index to show ICDItems[index].
        /// </summary>
        private void PerformDataGridColorLogic(int index)
        {
            try
            {
                // Every call resets the colors to red first, so a row that lost its ICD-10 code
                // turns red again.
                dataGridView2.Rows[index].Cells[0].Style.ForeColor = Color.Red;
                dataGridView2.Rows[index].Cells[1].Style.ForeColor = Color.Red;
                dataGridView2.Rows[index].Cells[3].Style.ForeColor = Color.Red;
                dataGridView2.Rows[index].Cells[4].Style.ForeColor = Color.Red;
                dataGridView2.Rows[index].Cells[m_nButtonColumn].Tag = "Enabled";
                if ( !string.IsNullOrEmpty(m_EncounterDiagnoses.ICDItems[index].ICD10_Id))
                {
                    dataGridView2.Rows[index].Cells[0].Style.ForeColor = Color.Green;
                    dataGridView2.Rows[index].Cells[1].Style.ForeColor = Color.Green;
                    dataGridView2.Rows[index].Cells[3].Style.ForeColor = Color.Green;
                    dataGridView2.Rows[index].Cells[4].Style.ForeColor = Color.Green;
                    dataGridView2.Rows[index].Cells[m_nButtonColumn].Tag = "Disabled";
                }
                // Now handle the button column
                ICDItem item = m_EncounterDiagnoses.ICDItems[index];
                // Per-cell text needs UseColumnTextForButtonValue turned off, otherwise the
                // column's empty Text is shown. The button reads ">" for 9-to-10, "<" for 10-to-9
                // and is blank for any other direction.
                DataGridViewButtonCell cell = (DataGridViewButtonCell)dataGridView2.Rows[index].Cells[m_nButtonColumn];
                cell.UseColumnTextForButtonValue = false;
                cell.Value = "";
                if ( item.Mapping_Direction == ICDMappingDirection.ICD9_To_ICD10)
                    cell.Value = ">";
                if ( item.Mapping_Direction == ICDMappingDirection.ICD10_To_ICD9)
                    cell.Value = "<";
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// Shows the calling method and the exception message in a message box. Frame 0 of the new
        /// stack trace is CatchHandler itself, so frame 1 is the method that called it.
        /// </summary>
        private void CatchHandler(Exception eEx)
        {
            string sFunctionTrace = string.Empty;
            var st = new StackTrace();
            // This check keeps GetFrame(1) from being read when there is no caller frame.
            if (st.FrameCount >= 1 && st.GetFrame(1) != null)
            {
                var method = st.GetFrame(1).GetMethod();
                sFunctionTrace = "Namespace: " + method.DeclaringType.FullName + "\nFuntion: " + method.Name;
            }

            if (eEx == null)
            {
                MessageBox.Show(sFunctionTrace + ": No Message");
                return;
            }

            string sMsg = eEx.Message;
            MessageBox.Show(sFunctionTrace + "\n" + sMsg);
        }

        /// <summary>
        /// Only clicks on the button column with a valid row index act, and both pickers run
        /// modally before the re-sort below.
        /// </summary>
        private void dataGridView2_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (e.ColumnIndex == m_nButtonColumn)
            {
                int nIndex = e.RowIndex;
                if (nIndex >= 0 && nIndex < dataGridView2.RowCount)
                {
                    ICDItem item = m_EncounterDiagnoses.ICDItems[nIndex];
                    // A row with neither code has nothing to map and is ignored.
                    if ( string.IsNullOrWhiteSpace(m_EncounterDiagnoses.ICDItems[nIndex].ICD9_Id.ToString()) && string.IsNullOrWhiteSpace(m_EncounterDiagnoses.ICDItems[nIndex].ICD10_Id.ToString()))
                        return;
                    // The ICD-9-to-10 direction wins whenever ICD-10 is blank or the ICD-9 code
                    // was one of the encounter's original codes. The 10-to-9 direction runs only
                    // when neither condition holds and ICD-9 is blank or ICD-10 is original. A
                    // complete pair whose codes are both non-original does nothing.
                    if (string.IsNullOrWhiteSpace(item.ICD10_Id) || m_sOriginalIDs.Contains(item.ICD9_Id))
                    {
                        perform9To10Mapping(nIndex,item);

                    }
                    else if (string.IsNullOrWhiteSpace(item.ICD9_Id) || m_sOriginalIDs.Contains(item.ICD10_Id))
                    {
                        perform10To9Mapping(nIndex,item);
                    }
                    // Re-sorts, rebinds and recolors the same way as BindBackfillandMatch, since
                    // the pickers may add or remove rows.
                    List<ICDItem> Sorted = m_EncounterDiagnoses.ICDItems.OrderBy(x => x.ICD9_Description).ThenBy(y => y.ICD10_Description).ToList();
                    BindingList<ICDItem> bindingItem = new BindingList<ICDItem>(Sorted);
                    m_EncounterDiagnoses.ICDItems = bindingItem;
                    dataGridView2.DataSource = m_EncounterDiagnoses.ICDItems;
                    encounterDiagnosesBindingSource.DataSource = m_EncounterDiagnoses;

                    for (int i = 0; i < m_EncounterDiagnoses.ICDItems.Count; i++)
                        PerformDataGridColorLogic(i);
                    dataGridView2.Invalidate();
                }
            }
        }

        /// <summary>
        /// Lets the user choose ICD-9 codes for the row's ICD-10 code. Several choices become
        /// several rows that share the row's ICD-10 code and UniqId.
        /// </summary>
        private void perform10To9Mapping(int nIndex, ICDItem item)
        {
            try
            {
                IList<GalraNo.EMR.Data.ScenarioData> scenarios = GalraNo.EMR.Data.DiagnosisMappingHelper.GetScenarios(item.ICD10_Id, false);
                if (scenarios == null)
                    return;

                // Finds the highest scenario number, or 0 when there are no scenarios. A value
                // above 1 opens the multi-select form; otherwise a single-choice picker opens.
                int iMaxScenario = scenarios.Select(sc => sc.Scenario).DefaultIfEmpty(0).Max();
                if (iMaxScenario > 1)
                {
                    ScenarioSelectionForm sellist = new ScenarioSelectionForm(item.ICD10_Id, true);
                    if (sellist.ShowDialog() == DialogResult.OK)
                    {
                        // Each extra code is inserted at the clicked row's position, and the
                        // position advances after each insert. With two extra codes, the rows at
                        // nIndex and nIndex+1 are new and the clicked row moves down by two until
                        // the re-sort.
                        int nOriginalIndex = nIndex;
                        List<CodeItem> selectedCodes = sellist.SelectedData;
                        for (int i = 0; i < selectedCodes.Count; i++)
                        {
                            if ( !CheckForDuplicate9Codes(selectedCodes[i].ConceptCode))
                            {
                                // Only the code at index 0 updates the clicked row. When that code
                                // is already present, it is skipped and the later codes still
                                // become new rows.
                                if (i == 0)
                                {
                                    item.ICD9_Id = selectedCodes[i].ConceptCode;
                                    item.ICD9_Description = selectedCodes[i].Description;
                                    if (item.ObjectStatus == StatusFlag.None)
                                        item.ObjectStatus = StatusFlag.Changed;
                                }
                                else
                                {
                                    // Inserted rows keep the default ObjectStatus and
                                    // Mapping_Direction of a new ICDItem.
                                    ICDItem newItem = new ICDItem();
                                    newItem.ICD10_Id = item.ICD10_Id;
                                    newItem.ICD10_Description = item.ICD10_Description;
                                    newItem.ICD9_Id = selectedCodes[i].ConceptCode;
                                    newItem.ICD9_Description = selectedCodes[i].Description;
                                    newItem.UniqId = item.UniqId;
                                    m_EncounterDiagnoses.ICDItems.Insert(nOriginalIndex++, newItem);
                                }
                            }
                        }
                    }
                }
                else
                {
                    // With at most one scenario, the single-choice form picks one ICD-9 code for
                    // the ICD-10 code and its description.
                    ICD10To9MappingForm map = new ICD10To9MappingForm(item.ICD10_Id, item.ICD10_Description);
                    if (map.ShowDialog() == DialogResult.OK)
                    {
                        if (!CheckForDuplicate9Codes(map.SelectedScenarioData.ConceptCode))
                        {
                            item.ICD9_Id = map.SelectedScenarioData.ConceptCode;
                            item.ICD9_Description = map.SelectedScenarioData.DisplayTerm;
                            if (item.ObjectStatus == StatusFlag.None)
                                item.ObjectStatus = StatusFlag.Changed;
                        }
                        else
                        {
                            MessageBox.Show("Duplicate mappings are prohibited.", "Duplicate Mappings", MessageBoxButtons.OK);
                        }
                    }
                }
                dataGridView2.Invalidate();
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// Lets the user choose ICD-10 codes for the row's ICD-9 code. Multi-select choices replace
        /// the row and its UniqId group, while the search form fills the row in place.
        /// </summary>
        private void perform9To10Mapping(int nIndex, ICDItem item)
        {
            try
            {
                string sOrigICD9 = item.ICD9_Id;
                IList<GalraNo.EMR.Data.ScenarioData> scenarios = GalraNo.EMR.Data.DiagnosisMappingHelper.GetScenarios(item.ICD9_Id, true);
                if (scenarios == null)
                    return;

                // Any scenario numbered above 0 opens the multi-select form. This threshold
                // differs from the 10-to-9 case, which needs a number above 1.
                int iMaxScenario = scenarios.Select(sc => sc.Scenario).DefaultIfEmpty(0).Max();
                if (iMaxScenario > 0)
                {
                    ScenarioSelectionForm sellist = new ScenarioSelectionForm(item.ICD9_Id, false);

                    if (sellist.ShowDialog() == DialogResult.OK)
                    {
                        List<CodeItem> selectedCodes = sellist.SelectedData;
                        // Iterates over a copy so rows can be removed from the live list during
                        // the loop. Removal happens only after the user confirms with OK.
                        var deleteItems = m_EncounterDiagnoses.ICDItems.ToList();
                        foreach(var delItem in deleteItems)
                        {
                            // A row matches when it is the clicked row, or when it shares a UniqId
                            // that differs from the one a new ICDItem gets.
                            if (delItem == item || (delItem.UniqId == item.UniqId && !Equals(item.UniqId, new ICDItem().UniqId)))
                            {
                                // New rows were never saved, so they are simply dropped. Other
                                // rows are kept in DeleteMelist so OK can send their Deleted
                                // status.
                                if (delItem.ObjectStatus != StatusFlag.New)
                                {
                                    delItem.ObjectStatus = StatusFlag.Deleted;
                                    DeleteMelist.Add(delItem);
                                }
                                    
                                m_EncounterDiagnoses.ICDItems.Remove(delItem);
                            }
                        }
                        // The removed rows are no longer in the list, so their old ICD-10 codes do
                        // not count as duplicates here. Each accepted code becomes a new row with
                        // the default status and the original ICD-9 code and UniqId.
                        for (int i = 0; i < selectedCodes.Count; i++)
                        {
                            if ( !CheckForDuplicate10Codes(selectedCodes[i].ConceptCode))
                            {
                                // We know for sure their is a mapping to 10, so create a new collection item for each row
                                ICDItem newItem = new ICDItem();
                                newItem.ICD9_Id = item.ICD9_Id;
                                newItem.ICD9_Description = item.ICD9_Description;
                                newItem.ICD10_Id = selectedCodes[i].ConceptCode;
                                newItem.ICD10_Description = selectedCodes[i].Description;
                                newItem.UniqId = item.UniqId;
                                m_EncounterDiagnoses.ICDItems.Add(newItem);
                            }
                        }
                    }
                }
                else
                {
                    // With no scenarios, the ICD search form opens with the encounter date,
                    // referring provider, current user and practice settings, and the original
                    // ICD-9 code. The using block disposes the form afterward.
                    using (IcdSearchForm map = new IcdSearchForm(m_EncounterDiagnoses.m_encData.EncTimestamp, m_EncounterDiagnoses.m_encData.ReferProviderId,Convert.ToInt32(CurrentEnv.user_id), CurrentEnv.enterprise_id, CurrentEnv.practice_id, CurrentEnv.bEnterpriseChart, CurrentEnv.diagnosis_code_lib_id, "", sOrigICD9, true, null))
                    {
                        if ( map.ShowDialog()== DialogResult.OK)
                        {
                            if (!CheckForDuplicate10Codes(map.DiagnosisCodeId))
                            {
                                item.ICD10_Id = map.DiagnosisCodeId;
                                item.ICD10_Description = map.Description;
                                if (item.ObjectStatus == StatusFlag.None)
                                    item.ObjectStatus = StatusFlag.Changed;
                            }
                            else
                            {
                                MessageBox.Show("Duplicate mappings are prohibited.", "Duplicate Mappings", MessageBoxButtons.OK);
                            }

                            dataGridView2.Invalidate();
                        }
                    }
                }
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// Returns true when any row's ICD10_Id contains conceptcode. The ordinal, case-sensitive
        /// substring test means "A1" also matches a row holding "A12".
        /// </summary>
        private bool CheckForDuplicate10Codes(string conceptcode)
        {
            for (int i = 0; i < m_EncounterDiagnoses.ICDItems.Count; i++)
            {
                if (m_EncounterDiagnoses.ICDItems[i].ICD10_Id.Contains(conceptcode))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// The same substring test as CheckForDuplicate10Codes, applied to ICD9_Id.
        /// </summary>
        private bool CheckForDuplicate9Codes(string conceptcode)
        {
            for (int i = 0; i < m_EncounterDiagnoses.ICDItems.Count; i++)
            {
                if (m_EncounterDiagnoses.ICDItems[i].ICD9_Id.Contains(conceptcode))
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Saves everything through SaveMapping. A false result or an exception returns early with
        /// DialogResult None, so the dialog stays open and the user can retry.
        /// </summary>
        private void btnOK_Click(object sender, EventArgs e)
        {
            // btnOK's designer DialogResult would close the dialog with OK whatever the saves do.
            DialogResult = DialogResult.None;
            try
            {
                bool result = true;
                EncIcdMappingHelper bmHelp = new EncIcdMappingHelper();
                // Removed rows go first, each carrying its Deleted status.
                if( DeleteMelist !=null)
                {
                    foreach (var deleteMe in DeleteMelist)
                    {
                        if (!string.IsNullOrWhiteSpace(deleteMe.ICD9_Id) && !string.IsNullOrWhiteSpace(deleteMe.ICD10_Id))
                        {
                            EncIcdMapping map = new EncIcdMapping();
                            map.EncId = m_EncounterDiagnoses.EncId;
                            map.Icd9_Id = deleteMe.ICD9_Id;
                            map.Icd10_Id = deleteMe.ICD10_Id;
                            map.Icd9_Description = deleteMe.ICD9_Description;
                            map.Icd10_Description = deleteMe.ICD10_Description;
                            map.UserId = Int32.Parse(CurrentEnv.user_id);
                            map.UniqId = deleteMe.UniqId;
                            map.MappingDirection = (int)deleteMe.Mapping_Direction;
                            map.ObjectStatus = deleteMe.ObjectStatus;
                            // This repeats the blank test above with IsNullOrEmpty. Rows missing
                            // either code are never sent.
                            if (!string.IsNullOrEmpty(map.Icd9_Id) && !string.IsNullOrEmpty(map.Icd10_Id))
                            {
                                result = bmHelp.SaveMapping(map);
                                // The first failure stops the whole save. Earlier calls in this
                                // click have already been made and are not rolled back here.
                                if (!result)
                                    return;
                            }
                        }
                    }
                }

                // Every complete row is sent, whatever its status, including rows marked None that
                // were loaded unchanged.
                foreach ( ICDItem dataItem in m_EncounterDiagnoses.ICDItems)
                {
                    if (!string.IsNullOrWhiteSpace(dataItem.ICD9_Id) && !string.IsNullOrWhiteSpace(dataItem.ICD10_Id))
                    {
                        EncIcdMapping map = new EncIcdMapping();
                        map.EncId = m_EncounterDiagnoses.EncId;
                        map.Icd9_Id = dataItem.ICD9_Id;
                        map.Icd10_Id = dataItem.ICD10_Id;
                        map.Icd9_Description = dataItem.ICD9_Description;
                        map.Icd10_Description = dataItem.ICD10_Description;
                        map.UserId = Int32.Parse(CurrentEnv.user_id);
                        map.UniqId = dataItem.UniqId;
                        map.MappingDirection = (int)dataItem.Mapping_Direction;
                        map.ObjectStatus = dataItem.ObjectStatus;
                        if ( !string.IsNullOrEmpty(map.Icd9_Id) && !string.IsNullOrEmpty(map.Icd10_Id))
                        {
                            result = bmHelp.SaveMapping(map);
                            if (!result)
                                return;
                        }
                    }
                }
            }
            catch ( Exception x)
            {
                // The return keeps DialogResult None, so the form does not close after an error.
                CatchHandler(x);
                return;
            }
            // Setting OK here closes the modal dialog, and only after every save succeeded.
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// Closes with Cancel. No save is made, and DeleteMelist and all row changes are discarded.
        /// </summary>
        private void btnCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
            this.Close();
        }

        /// <summary>
        /// Clears every selection as it happens, so no row ever appears highlighted and the row
        /// colors stay visible.
        /// </summary>
        private void dataGridView2_SelectionChanged(object sender, EventArgs e)
        {
            dataGridView2.ClearSelection();
        }

        /// <summary>
        /// Adds item unless a row already matches it on all four code and description strings,
        /// compared without regard to case, and on UniqId. Two nulls compare equal, but null and ""
        /// do not.
        /// </summary>
        private void AddItemToMember(ICDItem item)
        {
            try
            {
                foreach (var i in m_EncounterDiagnoses.ICDItems)
                {
                    if (string.Compare(item.ICD9_Id, i.ICD9_Id, true) == 0 &&
                        string.Compare(item.ICD9_Description, i.ICD9_Description, true) == 0 &&
                        string.Compare(item.ICD10_Id, i.ICD10_Id, true) == 0 &&
                        string.Compare(item.ICD10_Description, i.ICD10_Description, true) == 0 &&
                        item.UniqId == i.UniqId)
                    {
                        return;
                    }
                }
                m_EncounterDiagnoses.ICDItems.Add(item);
            }
            catch ( Exception e)
            {
                CatchHandler(e);
            }
        }

        /// <summary>
        /// Returns a new List built from the current rows. The ICDItem objects in it are the same
        /// ones the form edits.
        /// </summary>
        public List<ICDItem> ICDMappings => m_EncounterDiagnoses.ICDItems.ToList();

        /// <summary>
        /// Builds a provider name from a letter pattern. F, M and L insert the full first, middle
        /// and last names; D inserts the degree and d the description. Any other character is
        /// copied as is. A null format or provider gives "".
        /// </summary>
        public string Format(string format, GalraNo.EMR.Contracts.ProviderContract prov)
        {
            string s = "";
            if (format == null || prov == null)
                return s;

            try
            {

                // Index i may advance inside the loop when a doubled lowercase letter is consumed.
                for (int i = 0; i < format.Length; i++)
                {
                    switch (format[i])
                    {
                        case 'F':
                            s += prov.FirstName;
                            break;

                        // A single f gives the bare initial. "ff" gives the initial followed by ".
                        // " and uses up the second f. With an empty first name, nothing is added
                        // and the next character is read normally.
                        case 'f':
                            if (prov.FirstName.Length > 0)
                            {
                                s += prov.FirstName[0];

                                // The bound check stops the look-ahead from reading past the end
                                // when f is the last character.
                                if (i + 1 <= format.Length - 1 && format[i + 1] == 'f')
                                {
                                    i++;
                                    s += ". ";
                                }
                            }
                            break;

                        case 'M':
                            s += prov.MiddleName;
                            break;

                        case 'm':
                            if (prov.MiddleName.Length > 0)
                            {
                                s += prov.MiddleName[0];

                                if (i + 1 <= format.Length - 1 && format[i + 1] == 'm')
                                {
                                    i++;
                                    s += ". ";
                                }
                            }
                            break;

                        case 'L':
                            s += prov.LastName;

                            break;

                        case 'l':
                            if (prov.LastName.Length > 0)
                            {
                                s += prov.LastName[0];

                                if (i + 1 <= format.Length - 1 && format[i + 1] == 'l')
                                {
                                    i++;
                                    s += ". ";
                                }
                            }

                            break;

                        case 'D':
                            s += prov.Degree;
                            break;

                        case 'd':
                            s += prov.Description;
                            break;

                        // Spaces, commas and any other characters outside the letter codes pass
                        // through, which is how separators enter the name.
                        default:
                            s += format[i];
                            break;
                    }
                }
            }
            catch (Exception Error)
            {
                // The error is shown to the user and then rethrown, so FillEncounterDisplay sees
                // it as well.
                CatchHandler(Error);
                throw;
            }

            return s;
        }

    }
}
