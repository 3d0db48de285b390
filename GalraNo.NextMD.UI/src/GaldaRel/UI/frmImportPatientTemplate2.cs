/*
 * Shows one completed online form set assignment for review and imports the patient's answers into
 * the chart. Once the form is shown, RefreshData loads the assignment, its template set, the
 * submitted answers, the patient and any proxy sender. It then lists an Introduction row plus one
 * row per submitted form. Selecting a row swaps the right pane between patient details and a form
 * preview with Accept and Reject toggles, and each decision is kept in the row's ListViewItemData.
 * Import walks the rows in order, sharing one encounter, imports approved answers, marks rejected
 * forms, saves the assignment and closes the form.
 */
using System;
using System.Windows.Forms;
using System.Text;
using System.Xml.Serialization;
using System.Data.SqlClient;
using System.Collections.Generic;
using System.Xml.XPath;
using System.Xml.Xsl;
using System.Drawing;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.UI.Memos;
using GalraNo.GaldaRel.UI.Printing.UI;
using GalraNo.GaldaRel.UI.Printing.UI.Resources;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Templates;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.ResourcesLocalization;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// Review-and-import dialog for one assignment. TemplateSetAssignmentId must be set before the
    /// form is shown, because OnShown calls RefreshData and RefreshData looks the assignment up by
    /// that id.
    /// </summary>
    internal class frmImportPatientTemplate2 : FormBase
    {
        /// <summary>
        /// Name of the EMR template field that Import looks up for each approved form. If that
        /// lookup returns any row, Import runs PostProcessImport before ImportData.
        /// </summary>
        private const string FldPostDataImport = "GaldaRelPostDataImport";

        /// <summary>
        /// Mirrors whether Multiple_CheckedChanged is currently attached to both toggle buttons.
        /// Only the ApproveRejectEventsEnabled setter changes it, so the attach and detach calls
        /// stay paired.
        /// </summary>
        private bool m_ApproveRejectEventsEnabled;
        private Color m_ApprovedColor;
        /// <summary>
        /// Per-form decision cache keyed by template set member: true means accept, false means
        /// reject. A missing key means undecided, and the selection handler uses that to clear both
        /// toggles.
        /// </summary>
        private Dictionary<GaldaRelTemplateSetMember, bool> m_Approvals;
        /// <summary>
        /// Image list positions, worked out in InitializeImageList from the count after each add,
        /// so they depend on the order of those adds.
        /// </summary>
        private int m_ApprovedImageIndex;
        private GaldaRelTemplateAssignment m_Assignment;
        /// <summary>
        /// Text the import button starts with, as set in the designer. UpdateImportButton restores
        /// it whenever some form row is still undecided.
        /// </summary>
        private string m_ImportButtonDefaultText;
        private GaldaRelPatient m_Patient;
        private int m_RejectedImageIndex;
        private Color m_RejectedColor;
        /// <summary>
        /// Id of the assignment to load. It is copied to ActiveStationID whenever it is set.
        /// </summary>
        private string m_TemplateSetAssignmentId;
        /// <summary>
        /// Submitted answers for the assignment, indexed by template set member Id. A member
        /// appears in the list only if this collection contains its Id.
        /// </summary>
        private GaldaRelPatientTemplateDataCollection m_TemplateData;
        private GaldaRelTemplateSet m_TemplateSet;
        private int m_UnknownImageIndex;
        private int m_AlreadyImportedImageIndex;
        /// <summary>
        /// The designer's "Introduction" row. RefreshData clears the list and re-adds this same
        /// object first, so its PatientInfo tag survives a reload.
        /// </summary>
        private ListViewItem m_IntroItem;
        /// <summary>
        /// Display text of the designer's only combo entry. RefreshData reuses it for the "new
        /// encounter" choice after it clears the combo.
        /// </summary>
        private String m_NewEncounterText;
        /// <summary>
        /// Lines collected from the import engine's events during one Import run. They are joined
        /// and shown in the log window when chkImportLog is checked.
        /// </summary>
        private List<String> m_ImportLog;
        /// <summary>
        /// Person who sent the forms for the patient. FetchProxy fills it at most once, and it
        /// stays null when there is no separate sender.
        /// </summary>
        private NGWebPerson m_ProxyPerson;

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ToolStripContainer toolStripContainer1;
        private System.Windows.Forms.ListView m_lvTemplatesInSet;
        private System.Windows.Forms.ColumnHeader m_colName;
        private System.Windows.Forms.GroupBox m_pnlPatientInfo;
        private System.Windows.Forms.Label m_lblNameCaption;
        private System.Windows.Forms.Label m_lblPatientName;
        private System.Windows.Forms.Label m_lblPatientAddress;
        private System.Windows.Forms.Label m_lblPatientDOB;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label m_lblAddressCaption;
        private System.Windows.Forms.GroupBox m_pnlCompletedForms;
        private System.Windows.Forms.ToolStrip m_MainToolbar;
        private System.Windows.Forms.ImageList m_ilApprovedRejected;
        private System.Windows.Forms.ToolStripButton m_btnForward;
        private System.Windows.Forms.ToolStripButton m_btnSave;
        private System.Windows.Forms.ToolStripButton m_btnAddToDoTask;
        private System.Windows.Forms.ToolStripButton m_btnOpenChart;
        private System.Windows.Forms.ToolStripButton m_btnImportReject;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
        private LocalizableString m_sApprove;
        private LocalizableString m_sReject;
        private LocalizableString m_sApproveAll;
        private LocalizableString m_sRejectAll;
        private System.Windows.Forms.SplitContainer m_Splitter;
        private System.Windows.Forms.GroupBox m_pnlCurrentTemplate;
        private System.Windows.Forms.CheckBox m_chkReject;
        private System.Windows.Forms.CheckBox m_chkAccept;
        private ocxPreviewOnlineTemplate m_ocxPreviewOnlineTemplate;
        private System.Windows.Forms.Button m_btnNewNote;
        private ocxNotes m_ocxNotes;
        private System.Windows.Forms.Label m_lblNotesCaption;
        private System.Windows.Forms.ComboBox m_cboEncounter;
        private System.Windows.Forms.Label m_lblEncounterCaption;
        private LocalizableString m_sForwardText;
        private System.Windows.Forms.Label label4;
        private System.Windows.Forms.Label lblCompletionDate;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.Label lblAssignmentDate;
        private System.Windows.Forms.Label lblNoEncounter;
        private System.Windows.Forms.Label m_lblProxyName;
        private System.Windows.Forms.CheckBox chkImportLog;
        private System.Windows.Forms.ToolStripButton m_btnAcceptAll;
        private System.Windows.Forms.ToolStripButton m_btnRejectAll;
        private System.Windows.Forms.ToolStripSeparator toolStripSeparator2;

        #region Constructors
        /// <summary>
        /// Sets up controls and state in dependency order: InitializeComponent has to run first,
        /// because every later line reads controls it creates. Any failure is reported through
        /// ExceptionHandler with the GUI enabled, and the form is still returned.
        /// </summary>
        public frmImportPatientTemplate2()
        {
            try
            {
                InitializeComponent();
                m_ApprovedColor = Color.Black;
                m_lblPatientName.Text = string.Empty;
                m_lblPatientAddress.Text = string.Empty;
                m_lblPatientDOB.Text = string.Empty;
                // Must run before any list row is shown, since row icons use the indices it
                // assigns.
                InitializeImageList();
                // The backing field starts false, so this assignment takes the "changed" branch of
                // the setter and attaches Multiple_CheckedChanged to both toggle buttons.
                ApproveRejectEventsEnabled = true;
                m_RejectedColor = Color.Red;
                m_ImportButtonDefaultText = m_btnImportReject.Text;
                // Relies on the designer having added exactly one item to the list, and one item
                // to the combo on the next lines. Both are captured here so RefreshData can
                // restore them after clearing.
                m_IntroItem = m_lvTemplatesInSet.Items[0];
                m_IntroItem.Tag = new ListViewItemData(ListViewItemTypes.PatientInfo);
                m_NewEncounterText = m_cboEncounter.Items[0].ToString();
                m_ProxyPerson = null;
                m_lblProxyName.Text = string.Empty;
                m_ImportLog = new List<string>();
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
            }
        }
        #endregion

        #region Private methods
        /// <summary>
        /// Adds the status icons and records each index as Count - 1 right after its add. Starting
        /// from an empty list this gives approved 0, rejected 1 and unknown 2. The lock image is
        /// added twice, so the already-imported index is 4.
        /// </summary>
        private void InitializeImageList()
        {
            m_ilApprovedRejected.Images.Add(Properties.Resources.imgCheck_16x16);
            m_ApprovedImageIndex = m_ilApprovedRejected.Images.Count - 1;
            m_ilApprovedRejected.Images.Add(Properties.Resources.imgError_16x16);
            m_RejectedImageIndex = m_ilApprovedRejected.Images.Count - 1;
            m_ilApprovedRejected.Images.Add(Properties.Resources.imgHelp_16x16);
            m_UnknownImageIndex = m_ilApprovedRejected.Images.Count - 1;
            m_ilApprovedRejected.Images.Add(Properties.Resources.png_stock_lock_ok_16_7);
            m_ilApprovedRejected.Images.Add(Properties.Resources.png_stock_lock_ok_16_7);
            m_AlreadyImportedImageIndex = m_ilApprovedRejected.Images.Count - 1;

            // The toggle buttons use the same list, so their icons match the icons shown on the
            // list rows.
            m_chkAccept.ImageList = m_ilApprovedRejected;
            m_chkAccept.ImageIndex = m_ApprovedImageIndex;
            m_chkReject.ImageList = m_ilApprovedRejected;
            m_chkReject.ImageIndex = m_RejectedImageIndex;
        }
        #endregion

        #region Protected overrides
        /// <summary>
        /// Starts with the patient details pane. Both panes are docked Fill inside the same
        /// splitter panel, so whichever one is visible takes the whole right side.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            try
            {
                base.OnLoad(e);

                m_pnlPatientInfo.Visible = true;
                m_pnlPatientInfo.Dock = DockStyle.Fill;
                m_pnlCurrentTemplate.Visible = false;
                m_pnlCurrentTemplate.Dock = DockStyle.Fill;
            }
            catch (Exception ex)
            {
                // Unlike the constructor and the other handlers, load failures are passed on with
                // ShowGUI set to false.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Data is loaded only after the form is on screen, and only then, so
        /// TemplateSetAssignmentId has to be set before Show or ShowDialog.
        /// </summary>
        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            RefreshData();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Public methods
        /// <summary>
        /// Loads everything the dialog shows, using one connection that is disposed in finally.
        /// Later steps assume both lookups found a row: m_Assignment, m_TemplateSet, m_TemplateData
        /// and m_Approvals are set only inside the nested ifs. Any exception is reported with the
        /// GUI forced on.
        /// </summary>
        private void RefreshData()
        {
            GaldaRelTemplateSetCollection assignments;

            ClientDatabaseConnection dataBase = null;

            try
            {
                dataBase = new ClientDatabaseConnection();

                GaldaRelTemplateAssignmentCollection templateSetAssignmentCollection =
                               new GaldaRelTemplateAssignmentCollection(dataBase, m_TemplateSetAssignmentId);
                // Only the first matching assignment is used.
                if (templateSetAssignmentCollection.Count > 0)
                {
                    m_Assignment = templateSetAssignmentCollection[0];
                    // Notes are loaded here because m_ocxNotes is bound to m_Assignment.Notes
                    // further down.
                    m_Assignment.LoadNotes(dataBase);

                    assignments = new GaldaRelTemplateSetCollection(dataBase, m_Assignment.TemplateSetId);
                    if (assignments.Count > 0)
                    {
                        // As with the assignment, only the first template set returned for the
                        // assignment's TemplateSetId is used.
                        m_TemplateSet = assignments[0];
                        m_TemplateSet.FetchChildRecords2(dataBase);
                        m_TemplateSet.LoadNotes(dataBase);

                        // Answers are fetched per assignment. Their member Ids decide which
                        // template set members get a list row.
                        m_TemplateData = new GaldaRelPatientTemplateDataCollection(dataBase, m_Assignment);
                        // all are undecided when we load, a missing entry represents undecided
                        m_Approvals = new Dictionary<GaldaRelTemplateSetMember, bool>();
                    }
                }

                // Rows are added in the template set's own order.
                m_TemplateSet.Templates.SortByOrder();
                // Used only for AreAllDemographicTemplates, which decides whether an encounter can
                // be chosen at all.
                EMRTemplateNamesCollection demographicMemberCollection = new EMRTemplateNamesCollection(dataBase, m_TemplateSet.Templates);
                // The intro row is re-added first, so it always sits at index 0.
                m_lvTemplatesInSet.Items.Clear();
                m_lvTemplatesInSet.Items.Add(m_IntroItem);
                foreach (GaldaRelTemplateSetMember member in m_TemplateSet.Templates)
                {
                    // Members without submitted data are left out of the list entirely.
                    if (m_TemplateData.ContainsId(member.Id))
                    {
                        ListViewItem newItem = new ListViewItem();
                        newItem.Tag = new ListViewItemData(member);

                        // Forms imported in an earlier run get the lock icon and the Imported
                        // state. UpdateImportButton counts them as settled, and the selection
                        // handler hides their toggles.
                        if (m_TemplateData[member.Id].CurrentState == GaldaRelTemplateState.Imported)
                        {
                            newItem.ImageIndex = m_AlreadyImportedImageIndex;
                            ((ListViewItemData)newItem.Tag).State = MemberTemplateApprovalState.Imported;
                        }
                        else
                        {
                            // Every other form starts as undecided, with the question-mark icon.
                            newItem.ImageIndex = m_UnknownImageIndex;
                        }
                        newItem.Text = member.Name;
                        // The second column shows the assignment's completion date, which is the
                        // same for every row.
                        newItem.SubItems.Add(m_Assignment.DateCompleted.ToString()); //date
                        m_lvTemplatesInSet.Items.Add(newItem);
                    }
                }

                m_Patient = new GaldaRelPatient(dataBase, m_Assignment.EMRPersonID);
                m_lblPatientName.Text = m_Patient.BuildNameString();
                m_lblPatientAddress.Text = m_Patient.BuildAddressString();
                // GetLocalDateTime returns a nullable value and .Value is read directly, so both
                // dates are assumed to be present. A missing one throws into the catch below.
                lblAssignmentDate.Text = UtilityFunctions.GetLocalDateTime(m_Assignment.DateAssignedLocalTime).Value.ToString();
                lblCompletionDate.Text = UtilityFunctions.GetLocalDateTime(m_Assignment.DateCompletedLocalTime).Value.ToString();
                if (m_Patient.BirthDate.HasValue)
                {
                    // The date-of-birth label stays empty (set in the constructor) when no birth
                    // date is stored.
                    m_lblPatientDOB.Text = m_Patient.BirthDate.Value.ToShortDateString();
                }

                m_ocxNotes.Data = m_Assignment.Notes;

                // Stays null when nothing is selected. It is only used to reselect an encounter
                // after the combo is rebuilt.
                string encounterId = null;
                // A proxy name is shown only when FetchProxy found a sender other than the
                // patient.
                FetchProxy(dataBase, m_Assignment);
                m_lblProxyName.Text = m_ProxyPerson == null ? string.Empty : "Sent By : " + m_ProxyPerson.FullName;

                // Three outcomes: an encounter already recorded on the assignment is shown
                // read-only, otherwise the user picks from the patient's open encounters, and an
                // all-demographic set hides the combo altogether. Import later reads
                // m_cboEncounter.Enabled to tell these cases apart.
                if (!demographicMemberCollection.AreAllDemographicTemplates)
                {
                    if (!string.IsNullOrEmpty(m_Assignment.EncounterId))
                    {
                        // this has already been imported
                        PatientEncounterCollection encounterCollection = new PatientEncounterCollection(dataBase, m_Assignment.EncounterId);
                        // The recorded encounter is added next to the existing combo entries and
                        // selected. Disabling the combo tells Import to reuse this encounter
                        // rather than create one.
                        encounterId = m_Assignment.EncounterId;
                        if (encounterCollection.Count > 0)
                        {
                            m_cboEncounter.Items.Add(encounterCollection[0]);
                            m_cboEncounter.SelectedIndex = 0;
                        }

                        m_cboEncounter.Enabled = false;
                        m_cboEncounter.Visible = true;
                        lblNoEncounter.Visible = false;
                    }
                    else
                    {
                        // Captures the current choice before Clear so that a reload keeps it
                        // selected.
                        if (m_cboEncounter.SelectedItem != null)
                        {
                            encounterId = ((EncounterComboItem)m_cboEncounter.SelectedItem).Encounter.Id;
                        }
                        m_cboEncounter.Items.Clear();
                        // The null-encounter item is the "create new" choice, always at index 0.
                        // Import creates and saves an encounter when this item is selected.
                        m_cboEncounter.Items.Add(new EncounterComboItem(m_NewEncounterText, null));
                        PatientEncounterCollection encounters = new PatientEncounterCollection(dataBase, m_Patient.Id, Session.CurrentPractice.PracticeId);
                        // Newest encounters come first, right after the "new encounter" entry.
                        encounters.SortByEncounterDate(System.ComponentModel.ListSortDirection.Descending);
                        foreach (PatientEncounter encounter in encounters)
                        {
                            if (!encounter.Locked)  // Don't add encounters that are locked
                            {
                                m_cboEncounter.Items.Add(new EncounterComboItem(encounter.Name, encounter));
                            }
                        }

                        // Example: on the first load nothing was selected, so index 0, the
                        // new-encounter entry, becomes the default.
                        if (string.IsNullOrEmpty(encounterId))
                        {
                            m_cboEncounter.SelectedIndex = 0;
                        }
                        else
                        {
                            foreach (EncounterComboItem item in m_cboEncounter.Items)
                            {
                                // Ids are compared with GuidCompare, not plain string equality.
                                if (UtilityFunctions.GuidCompare(item.Encounter.Id, encounterId))
                                {
                                    m_cboEncounter.SelectedItem = item;
                                    break;
                                }
                            }
                        }

                        // If the earlier encounter is no longer offered, for example because it
                        // has since been locked, the choice falls back to creating a new one.
                        if (m_cboEncounter.SelectedItem == null)
                        {
                            m_cboEncounter.SelectedIndex = 0;
                        }

                        m_cboEncounter.Enabled = true;
                        m_cboEncounter.Visible = true;
                        lblNoEncounter.Visible = false;
                    }
                }
                else
                {
                    // all Demographic, no encounter created, not an option to choose
                    lblNoEncounter.Text = "All Templates are Demographic, no encounter will be created";
                    m_cboEncounter.Enabled = false;
                    m_cboEncounter.Visible = false;
                    lblNoEncounter.Visible = true;
                }
            }
            catch (Exception ex)
            {
                // ShowGUI is shared by all callers, so it is saved, forced on so this error is
                // shown, then restored. The same pattern repeats in the other handlers below.
                Boolean tempVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tempVal;
            }
            finally
            {
                // Cleared in finally, so the connection is released even after a failure.
                if (dataBase != null)
                {
                    dataBase.Dispose();
                }
            }

        }

        /// <summary>
        /// Caches the person who filled the forms for the patient in m_ProxyPerson. It returns
        /// early when that person is already cached, when there is no proxy id, or when the proxy
        /// id matches the patient's id after both go through ReplaceGuidChars. Only the first
        /// matching person is kept.
        /// </summary>
        private void FetchProxy(ClientDatabaseConnection cdb, GaldaRelTemplateAssignment obj)
        {
            if (m_ProxyPerson != null)
            {
                //already fetched
                return;
            }

            if (string.IsNullOrEmpty(obj.ProxyId))
            {
                //no proxy to fetch
                return;
            }

            if (UtilityFunctions.ReplaceGuidChars(obj.ProxyId) == UtilityFunctions.ReplaceGuidChars(obj.EMRPersonID))
            {
                //proxy not used
                return;
            }

            // If nothing matches, m_ProxyPerson stays null and the caption is left empty.
            NGWebPersonCollection c = new NGWebPersonCollection(cdb, obj.ProxyId, false);
            if (c.Count > 0)
            {
                m_ProxyPerson = c[0];
            }
        }
        #endregion

        #region Private Members
        /// <summary>
        /// Shows either patient details or the chosen form's preview with its current decision.
        /// Toggle events are switched off meanwhile, so setting Checked here does not count as a
        /// user decision. The list is disabled during the preview load, and the cursor and list are
        /// always restored in finally.
        /// </summary>
        private void m_lvTemplatesInSet_ItemSelectionChanged(object sender,
                                                        System.Windows.Forms.ListViewItemSelectionChangedEventArgs e)
        {
            bool originalApproveRejectEventsEnabled = ApproveRejectEventsEnabled;
            ApproveRejectEventsEnabled = false;
            try
            {
                // The event fires for deselection too; when nothing is selected the pane is left
                // as it is.
                if (m_lvTemplatesInSet.SelectedItems.Count > 0)
                {
                    Cursor = Cursors.WaitCursor;
                    m_lvTemplatesInSet.Enabled = false;
                    ListViewItemData lvid = (ListViewItemData)m_lvTemplatesInSet.SelectedItems[0].Tag;
                    if (lvid.Type == ListViewItemTypes.PatientInfo)
                    {
                        m_pnlCurrentTemplate.Visible = false;
                        m_pnlPatientInfo.Visible = true;
                        m_pnlPatientInfo.Dock = DockStyle.Fill;
                    }
                    else
                    {
                        // The preview loads before the toggles are set, so the preview's cursor
                        // handling finishes before the panel is shown.
                        LoadTemplatePreview(lvid.Template);
                        // Toggles are offered only for forms not yet imported, so an imported form
                        // cannot be decided again.
                        if (m_TemplateData[lvid.Template.Id].CurrentState != GaldaRelTemplateState.Imported)
                        {
                            m_chkAccept.Visible = true;
                            m_chkReject.Visible = true;
                            // No entry means undecided: both toggles are cleared and neither
                            // appears pressed.
                            if (!m_Approvals.ContainsKey(lvid.Template))
                            {
                                m_chkAccept.Checked = false;
                                m_chkReject.Checked = false;
                            }
                            else if (m_Approvals[lvid.Template])
                            {
                                m_chkAccept.Checked = true;
                                m_chkReject.Checked = false;
                            }
                            else if (!m_Approvals[lvid.Template])
                            {
                                m_chkAccept.Checked = false;
                                m_chkReject.Checked = true;
                            }
                        }
                        else
                        {
                            //for already imported forms
                            m_chkAccept.Visible = false;
                            m_chkReject.Visible = false;
                        }

                        // The group box caption becomes the form name.
                        m_pnlCurrentTemplate.Text = lvid.Template.Name;
                        m_pnlPatientInfo.Visible = false;
                        m_pnlCurrentTemplate.Dock = DockStyle.Fill;
                        m_pnlCurrentTemplate.Visible = true;
                    }
                }
            }
            finally
            {
                ApproveRejectEventsEnabled = originalApproveRejectEventsEnabled;
                Cursor = Cursors.Default;
                m_lvTemplatesInSet.Enabled = true;
            }
        }

        /// <summary>
        /// Shows the stored template for one member, filled with the patient's answers. The images
        /// folder is looked up once through a preference query and then kept in
        /// Session.EmrImagesDirectory, so later previews skip that query. Errors are reported and
        /// the cursor is always reset.
        /// </summary>
        private void LoadTemplatePreview(GaldaRelTemplateSetMember member)
        {
            Cursor = Cursors.WaitCursor;
            try
            {
                using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    if (string.IsNullOrEmpty(Session.EmrImagesDirectory))
                    {
                        EMRPreferenceCollection preferences = new EMRPreferenceCollection(cdb, new string[] { "403" }, "-1");
                        // Only the first preference row is read; an empty result throws into the
                        // catch below.
                        Session.EmrImagesDirectory = preferences[0].Value;
                    }
                }

                // Member templates are stored compressed. They are inflated to XML and
                // deserialized, in the same way Import does for approved forms.
                string xml = UtilityFunctions.DecompressToString(member.CompressedTemplateData);
                GaldaRelTemplate template = (GaldaRelTemplate)SerializationUtility.FromXml(ref xml, typeof(GaldaRelTemplate));
                m_ocxPreviewOnlineTemplate.EmrImagesDirectory = Session.EmrImagesDirectory;

                // The answers are looked up by member Id, which is the same key RefreshData used
                // to decide the row exists.
                m_ocxPreviewOnlineTemplate.PreviewTemplate(template,
                    m_TemplateData[member.Id]);
            }
            catch (Exception ex)
            {
                Boolean tempVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tempVal;
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Shared handler for both toggle buttons that keeps exactly one of them pressed. Clicking
        /// an already pressed button leaves it pressed, because the sender is forced to checked.
        /// Events are detached while it changes Checked, so its own changes do not trigger it
        /// again.
        /// </summary>
        private void Multiple_CheckedChanged(object sender, EventArgs e)
        {
            bool originalApproveRejectEventsEnabled = ApproveRejectEventsEnabled;
            ApproveRejectEventsEnabled = false;
            try
            {
                // Any sender other than the accept button is handled as a rejection.
                if (sender == m_chkAccept)
                {
                    m_chkAccept.Checked = true;
                    m_chkReject.Checked = false;
                }
                else
                {
                    m_chkAccept.Checked = false;
                    m_chkReject.Checked = true;
                }

                // The decision goes to the selected row three ways: its icon, its text color and
                // its tag state. UpdateImportButton reads the tag state.
                if (m_lvTemplatesInSet.SelectedItems.Count > 0)
                {
                    ListViewItem currentItem = m_lvTemplatesInSet.SelectedItems[0];
                    if (m_chkAccept.Checked)
                    {
                        currentItem.ImageIndex = m_ApprovedImageIndex;
                        currentItem.ForeColor = m_ApprovedColor;
                        ((ListViewItemData)currentItem.Tag).State = MemberTemplateApprovalState.Approved;
                    }
                    else
                    {
                        currentItem.ImageIndex = m_RejectedImageIndex;
                        currentItem.ForeColor = m_RejectedColor;
                        ((ListViewItemData)currentItem.Tag).State = MemberTemplateApprovalState.Rejected;
                    }
                    // Also recorded in m_Approvals so that reselecting this row restores the
                    // toggles.
                    m_Approvals[((ListViewItemData)currentItem.Tag).Template] = m_chkAccept.Checked;
                }
                // Runs even when no row is selected, so the button state always reflects the
                // current rows.
                UpdateImportButton();
            }
            finally
            {
                ApproveRejectEventsEnabled = originalApproveRejectEventsEnabled;
            }
        }
        #endregion

        #region Properties
        /// <summary>
        /// Setting it also copies the value to ActiveStationID. It has to be set before the form is
        /// shown, since nothing reloads the data afterwards.
        /// </summary>
        public string TemplateSetAssignmentId
        {
            get { return m_TemplateSetAssignmentId; }
            set
            {
                m_TemplateSetAssignmentId = value;
                ActiveStationID = m_TemplateSetAssignmentId;
            }
        }

        /// <summary>
        /// Attaches or detaches Multiple_CheckedChanged on both toggle buttons, but only when the
        /// value changes. Handlers save this value, set it false, and restore it in finally. That
        /// keeps nested calls from attaching the handler twice or detaching it early.
        /// </summary>
        private bool ApproveRejectEventsEnabled
        {
            get { return m_ApproveRejectEventsEnabled; }
            set
            {
                if (value != m_ApproveRejectEventsEnabled)
                {
                    m_ApproveRejectEventsEnabled = value;
                    if (m_ApproveRejectEventsEnabled)
                    {
                        m_chkAccept.CheckedChanged += new EventHandler(Multiple_CheckedChanged);
                        m_chkReject.CheckedChanged += new EventHandler(Multiple_CheckedChanged);
                    }
                    else
                    {
                        m_chkAccept.CheckedChanged -= new EventHandler(Multiple_CheckedChanged);
                        m_chkReject.CheckedChanged -= new EventHandler(Multiple_CheckedChanged);
                    }
                }
            }
        }

        /// <summary>
        /// Counts form rows by tag state. Import is enabled and the bulk buttons disabled only when
        /// every form row is approved, rejected or already imported. Example: 3 forms with 1
        /// approved, 1 rejected and 1 imported gives 3 == 3. The intro row makes Items.Count 4, so
        /// the label becomes "Accept 1, Reject 1".
        /// </summary>
        private void UpdateImportButton()
        {
            int numTemplates = 0;
            int numImported = 0;
            int numApproved = 0;
            int numRejected = 0;
            foreach (ListViewItem item in m_lvTemplatesInSet.Items)
            {
                // The intro row has type PatientInfo and is never counted.
                if (((ListViewItemData)item.Tag).Type == ListViewItemTypes.Template)
                {
                    numTemplates++;
                    switch (((ListViewItemData)item.Tag).State)
                    {
                        case MemberTemplateApprovalState.Approved:
                            numApproved++;
                            break;
                        case MemberTemplateApprovalState.Rejected:
                            numRejected++;
                            break;
                        case MemberTemplateApprovalState.Imported:
                            numImported++;
                            break;
                    }
                }
            }

            // Undecided rows fall through the switch without being counted, so any undecided row
            // keeps the sum below numTemplates.
            if (numApproved + numRejected + numImported == numTemplates)
            {
                m_btnImportReject.Enabled = true;
                m_btnAcceptAll.Enabled = false;
                m_btnRejectAll.Enabled = false;
                // Example: 2 rejected and 1 imported gives numApproved 0, so the label reads
                // "Reject all".
                if (numApproved == 0)
                {
                    m_btnImportReject.Text = m_sRejectAll.Value;
                }
                else if (numApproved == m_lvTemplatesInSet.Items.Count)
                {
                    m_btnImportReject.Text = m_sApproveAll.Value;
                }
                else if (numRejected == 0)
                {
                    m_btnImportReject.Text = m_sApproveAll.Value;
                }
                else if (numRejected == m_lvTemplatesInSet.Items.Count)
                {
                    m_btnImportReject.Text = m_sRejectAll.Value;
                }
                else
                {
                    // Mixed case: the localized "Accept {0}" and "Reject {0}" patterns are filled
                    // with the counts and joined by a comma.
                    StringBuilder sb = new StringBuilder();
                    sb.AppendFormat(m_sApprove.Value, numApproved);
                    sb.Append(", ");
                    sb.AppendFormat(m_sReject.Value, numRejected);
                    m_btnImportReject.Text = sb.ToString();
                }
            }
            else
            {
                m_btnImportReject.Enabled = false;
                m_btnAcceptAll.Enabled = true;
                m_btnRejectAll.Enabled = true;
                // Restores the designer text captured in the constructor.
                m_btnImportReject.Text = m_ImportButtonDefaultText;
            }
        }

        private void m_btnImportReject_Click(object sender, EventArgs e)
        {
            Import();
        }

        /// <summary>
        /// Processes every list row in order on one connection, each row in its own
        /// TransactionalBlock. The engine's static log events are attached for the run and detached
        /// in finally. The first exception stops the loop and is logged with the form's name, and
        /// the log window is then forced open. The form closes at the end whether the import
        /// succeeded or not.
        /// </summary>
        private void Import()
        {
            // Shared by all rows: set at the first approved form and reused for the rest, so at
            // most one encounter is created per run.
            GaldaRel.Practice.PatientEncounter encounter = null;
            bool formRejected = false;
            // Starts as a placeholder with no template, so an error before the first row gives an
            // empty log caption in the catch.
            ListViewItemData currentListViewItemData = new ListViewItemData();
            try
            {
                // subscribe to post import events
                GaldaRelTemplateDataImportEngine.OnImportEvent += new OnTemplateImportEvent(GaldaRelTemplateDataImportEngine_OnImportEvent);
                GaldaRelTemplateDataImportEngine.OnSQLImportEvent += new OnTemplateImportEventSQL(GaldaRelTemplateDataImportEngine_OnSQLImportEvent);

                // The log holds only this run's events.
                m_ImportLog.Clear();

                using (ClientDatabaseConnection dataBase = new ClientDatabaseConnection())
                {
                    // The intro row also gets a transaction block, but neither branch below
                    // matches its type.
                    foreach (ListViewItem item in m_lvTemplatesInSet.Items)
                    {
                        // Complete is reached only when this row's work ends without an exception.
                        // An exception leaves the block without it and jumps out of the loop, so
                        // later rows are not processed.
                        using (TransactionalBlock tb = new TransactionalBlock(dataBase))
                        {
                            ListViewItemData listViewItemData = (ListViewItemData)item.Tag;
                            // Kept outside the block so the catch can name the form that failed.
                            currentListViewItemData = listViewItemData;
                            if (listViewItemData.Type == ListViewItemTypes.Template &&
                                listViewItemData.State == MemberTemplateApprovalState.Approved)
                            {
                                // The encounter is resolved once, at the first approved template,
                                // and reused for every later row. When the combo is disabled (all
                                // forms demographic, or an encounter already recorded), no new
                                // encounter is created here. A recorded encounter is loaded and
                                // reused, otherwise the value stays null.
                                if (!m_cboEncounter.Enabled && encounter == null && !string.IsNullOrEmpty(m_Assignment.EncounterId))
                                {
                                    PatientEncounterCollection recordedEncounters = new PatientEncounterCollection(dataBase, m_Assignment.EncounterId);
                                    if (recordedEncounters.Count > 0)
                                    {
                                        encounter = recordedEncounters[0];
                                    }
                                }
                                // Example: with "Create a new encounter" selected, the first
                                // approved form finds a null Encounter on the combo item. It
                                // builds one for the current user, practice, provider and location
                                // at server time, and saves it inside this row's transaction.
                                if (m_cboEncounter.Enabled && encounter == null)
                                {
                                    encounter = ((EncounterComboItem)m_cboEncounter.SelectedItem).Encounter;
                                    if (encounter == null)
                                    {
                                        encounter = new GaldaRel.Practice.PatientEncounter();
                                        encounter.CreatedBy = Session.CurrentUser.Id;
                                        encounter.EmrEnterpriseId = Session.CurrentEnterprise.EMRId;
                                        encounter.EmrPracticeId = Session.CurrentPractice.PracticeId;
                                        encounter.EncounterDateTime = GalraNo.Data.ServerDateTime.ServerNow;
                                        encounter.Id = Guid.NewGuid().ToString();
                                        encounter.Locked = false;
                                        encounter.PersonId = m_Patient.PersonId;
                                        // The user id is stored as a string in the session and
                                        // parsed here as an integer. A non-numeric id throws into
                                        // the catch.
                                        encounter.UserId = int.Parse(Session.CurrentUser.Id);
                                        encounter.EmrProviderId = Session.CurrentEmrProviderId;
                                        encounter.EmrLocationId = Session.CurrentEmrLocationId;
                                        encounter.Save(dataBase, Session.CurrentUser);
                                    }
                                }

                                // The deserialized template is only passed to PostProcessImport.
                                string xml = UtilityFunctions.DecompressToString(listViewItemData.Template.CompressedTemplateData);
                                GaldaRelTemplate template = (GaldaRelTemplate)SerializationUtility.FromXml(ref xml, typeof(GaldaRelTemplate));

                                // Field evaluation runs before post-processing and import, on the
                                // same answer data.
                                GaldaRelTemplateDataImportEngine.EvaluateFieldList(m_TemplateData[listViewItemData.Template.Id].Data,
                                                                              m_Patient, encounter, Session.CurrentPractice, Session.CurrentUserId,
                                                                              listViewItemData.Template);

                                // Only the first returned row is passed on, and post-processing is
                                // skipped when there are none.
                                EMRTemplateFieldsCollection postImport =
                                                  new EMRTemplateFieldsCollection(dataBase, listViewItemData.Template.EMRTemplateId,
                                                                               FldPostDataImport);
                                if (postImport.Count != 0)
                                {
                                    // Location and provider objects carry only their ids from the
                                    // current session.
                                    GaldaRelLocation location = new GaldaRelLocation();
                                    location.Id = Session.CurrentLocation.Id;
                                    location.LocationID = Session.CurrentLocation.LocationID;

                                    GaldaRelProvider provider = new GaldaRelProvider();
                                    provider.Id = Session.CurrentEmrProviderId;

                                    GaldaRelTemplateDataImportEngine.PostProcessImport(m_TemplateData[listViewItemData.Template.Id].Data,
                                                                                  m_Patient, encounter, Session.CurrentPractice, Session.CurrentUser,
                                                                                  location, provider, listViewItemData.Template, postImport[0],
                                                                                  template);
                                }

                                // Answers are imported against the encounter, which is null for
                                // all-demographic sets.
                                GaldaRelTemplateDataImportEngine.ImportData(m_TemplateData[listViewItemData.Template.Id].Data,
                                                                       m_Patient, encounter, Session.CurrentPractice, Session.CurrentUserId,
                                                                       listViewItemData.Template);
                                // The form is marked Imported and saved in the same transaction as
                                // its import. A reload then shows it locked.
                                m_TemplateData[listViewItemData.Template.Id].ImportDate = DateTime.UtcNow;
                                m_TemplateData[listViewItemData.Template.Id].CurrentState = GaldaRelTemplateState.Imported;
                                m_TemplateData[listViewItemData.Template.Id].Save(dataBase, Session.CurrentUser);
                                // The assignment is saved for each approved form, so it already
                                // points at the encounter while later rows are running.
                                if (encounter != null)
                                    m_Assignment.EncounterId = encounter.Id;
                                m_Assignment.Save(dataBase, Session.CurrentUser);

                                // Audit errors are swallowed so that auditing never undoes or
                                // stops the import.
                                try
                                {
                                    string SourceApp = GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM ? Auditing.Audit.GetSourceApp(Auditing.Audit.SourceApp.Document) : Auditing.Audit.GetSourceApp(Auditing.Audit.SourceApp.ClinicalRecord);
                                    Auditing.Audit.GetInstance().CompletedTemplateImported(listViewItemData.Template.EMRTemplateId, 
                                                                                           listViewItemData.Template.EMRTemplateName, 
                                                                                           SourceApp);
                                }
                                catch { }
                            }

                            // Rejected forms are only stamped and saved with the Rejected state;
                            // none of their answers are imported.
                            if (listViewItemData.Type == ListViewItemTypes.Template &&
                                listViewItemData.State == MemberTemplateApprovalState.Rejected)
                            {
                                m_TemplateData[listViewItemData.Template.Id].ImportDate = DateTime.UtcNow;
                                m_TemplateData[listViewItemData.Template.Id].CurrentState = GaldaRelTemplateState.Rejected;
                                m_TemplateData[listViewItemData.Template.Id].Save(dataBase, Session.CurrentUser);
                            }

                            tb.Complete();
                        }
                    }
                    // The assignment is marked Imported and stamped after the loop even if every
                    // form was rejected. This step is skipped when a row threw.
                    if (encounter != null)
                        m_Assignment.EncounterId = encounter.Id;
                    m_Assignment.CurrentState = GaldaRelTemplateState.Imported;
                    m_Assignment.DateImported = DateTime.UtcNow;
                    m_Assignment.Save(dataBase, Session.CurrentUser);

                    // As above, a failed audit call does not affect the import result.
                    try
                    {
                        string appType = GaldaRelServices.HostApplication == GalraNo.NextMD.NextMDServices.HostApplicationType.EPM ? Auditing.Audit.GetSourceApp(Auditing.Audit.SourceApp.Document) : Auditing.Audit.GetSourceApp(Auditing.Audit.SourceApp.ClinicalRecord);
                        Auditing.Audit.GetInstance().CompletedTemplateImported(m_Assignment.Id, m_Assignment.TemplateSetName, appType);
                    }
                    catch { }
                }
            }
            catch (Exception ex)
            {
                // The error text gets the failing form's name when one is known. It is added to
                // the log that is shown in finally.
                m_ImportLog.Add(UtilityFunctions.RecursiveExceptionMessage(ex,
                                                                        currentListViewItemData.Template == null
                                                                            ? string.Empty
                                                                            : string.Format("Template Name: {0}",
                                                                                            currentListViewItemData.Template.Name)));
                // Forces the log window to open for any failure, whatever the user chose.
                chkImportLog.Checked = true;
                formRejected = true;

                Boolean tempVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tempVal;
            }
            finally
            {
                // unsubscribe to post import events
                GaldaRelTemplateDataImportEngine.OnImportEvent -= new OnTemplateImportEvent(GaldaRelTemplateDataImportEngine_OnImportEvent);
                GaldaRelTemplateDataImportEngine.OnSQLImportEvent -= new OnTemplateImportEventSQL(GaldaRelTemplateDataImportEngine_OnSQLImportEvent);

                if (chkImportLog.Checked)
                {
                    StringBuilder sb = new StringBuilder();

                    foreach (string logEntry in m_ImportLog)
                    {
                        sb.Append(logEntry);
                    }

                    // formRejected tells the log window whether the run failed. Entries are joined
                    // with no separator, so each one carries its own line breaks.
                    using (frmTemplateImportLog tempForm = new frmTemplateImportLog(sb.ToString(), formRejected))
                    {
                        //new import log viewer
                        WinFormsUtility.ShowFormModal(tempForm);
                    }
                }
                // Runs in every case, so a failed import also closes the dialog.
                Close();
            }
        }

        /// <summary>
        /// Sets every form row that is not yet imported to approved or rejected, depending on which
        /// button was clicked, refreshes the import button, and then imports at once. A single
        /// click therefore decides and imports everything. Imported rows are left untouched.
        /// </summary>
        private void ApproveRejectAll_Clicked(object sender, EventArgs e)
        {
            bool originalApproveRejectEventsEnabled = ApproveRejectEventsEnabled;
            ApproveRejectEventsEnabled = false;
            try
            {
                if (m_lvTemplatesInSet.Items.Count > 0)
                {
                    foreach (ListViewItem item in m_lvTemplatesInSet.Items)
                    {
                        if (((ListViewItemData)item.Tag).Type == ListViewItemTypes.Template &&
                            ((ListViewItemData)item.Tag).State != MemberTemplateApprovalState.Imported)
                        {
                            // The sender tells the two bulk buttons apart; anything other than the
                            // accept-all button counts as reject-all.
                            if (sender == m_btnAcceptAll)
                            {
                                item.ImageIndex = m_ApprovedImageIndex;
                                item.ForeColor = m_ApprovedColor;
                                ((ListViewItemData)item.Tag).State = MemberTemplateApprovalState.Approved;
                            }
                            else
                            {
                                item.ImageIndex = m_RejectedImageIndex;
                                item.ForeColor = m_RejectedColor;
                                ((ListViewItemData)item.Tag).State = MemberTemplateApprovalState.Rejected;
                            }
                            m_Approvals[((ListViewItemData)item.Tag).Template] = m_chkAccept.Checked;
                        }
                    }
                }
                UpdateImportButton();
                // Import closes the form, so nothing should run after this call except the finally
                // block.
                Import();
            }
            finally
            {
                ApproveRejectEventsEnabled = originalApproveRejectEventsEnabled;
            }
        }

        private void m_btnAcceptAll_Click(object sender, EventArgs e)
        {
            ApproveRejectAll_Clicked(sender, e);
        }

        private void m_btnRejectAll_Click(object sender, EventArgs e)
        {
            ApproveRejectAll_Clicked(sender, e);
        }

        /// <summary>
        /// Appends one UTC-stamped line per SQL event, ending with a CRLF so the joined log breaks
        /// between entries.
        /// </summary>
        private void GaldaRelTemplateDataImportEngine_OnSQLImportEvent(string info, string msg)
        {
            m_ImportLog.Add(String.Format("{0} -- {1} {2}\r\n", DateTime.UtcNow.ToString(), info, msg));
        }

        /// <summary>
        /// When an object is supplied, its ToString text goes on the line after the message.
        /// Without one, only the stamped message is added, with no trailing line break.
        /// </summary>
        private void GaldaRelTemplateDataImportEngine_OnImportEvent(NGWebObject currentObject, string msg)
        {
            string codRulesXml = String.Empty;

            if (currentObject != null)
            {
                codRulesXml = currentObject.ToString();
                m_ImportLog.Add(String.Format("{0} -- {1}\r\n{2}", DateTime.UtcNow.ToString(), msg, codRulesXml));
            }
            else
                m_ImportLog.Add(String.Format("{0} -- {1}", DateTime.UtcNow.ToString(), msg));
        }

        /// <summary>
        /// Opens the comment dialog with the session and patient as response variables, then puts
        /// the new note first in the assignment's notes. The note exists only in memory until Save
        /// is clicked, which is why the Save button is enabled here. A null factory result returns
        /// without doing anything.
        /// </summary>
        private void m_btnNewNote_Click(object sender, System.EventArgs e)
        {
            using (frmEnterComment frm = Factory.CreateInstance<frmEnterComment>())
            {
                if (frm == null)
                {
                    return;
                }
                frm.DefaultResponseCategory = DefaultResponseCategory.PatientComment;
                frm.AddResponsesVariables(new object[] { Session, m_Patient });
                try
                {
                    if (WinFormsUtility.ShowFormModal(frm) == System.Windows.Forms.DialogResult.OK)
                    {
                        GaldaRelObjectNote tmpNote = new GaldaRelObjectNote();
                        tmpNote.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                        tmpNote.CreatedByLastName = Session.CurrentUser.Person.LastName;
                        tmpNote.Id = Guid.NewGuid().ToString();
                        tmpNote.ObjectId = m_Assignment.Id;
                        tmpNote.Text = frm.CommentText;
                        tmpNote.Type = GaldaRelObjectNoteTypes.NEW;
                        // Insert at 0 together with RefreshData puts the new comment at the top of
                        // the notes view.
                        m_Assignment.Notes.Insert(0, tmpNote);
                        m_ocxNotes.RefreshData();
                        m_btnSave.Enabled = true;
                    }
                }
                catch (Exception ex)
                {
                    Boolean tempVal = ExceptionHandler.ShowGUI;
                    ExceptionHandler.ShowGUI = true;
                    ExceptionHandler.HandleException(ex);
                    ExceptionHandler.ShowGUI = tempVal;
                }
            }
        }

        /// <summary>
        /// Saves notes first and then the assignment on one connection. The second Enabled
        /// assignment replaces the first, so the button ends disabled only when the assignment save
        /// returns true.
        /// </summary>
        private void m_btnSave_Click(object sender, System.EventArgs e)
        {
            try
            {
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                {
                    m_btnSave.Enabled = !m_Assignment.Notes.Save(cdb, Session.CurrentUser);
                    m_btnSave.Enabled = !m_Assignment.Save(cdb, Session.CurrentUser);
                }
            }
            catch (Exception ex)
            {
                Boolean tempVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tempVal;
            }
        }

        /// <summary>
        /// Builds a two-line message with the patient's name, the assignment name and the
        /// completion date. It then creates a task for the patient's person id through the host
        /// services, using the fixed subject and category id shown.
        /// </summary>
        private void m_btnAddToDoTask_Click(object sender, System.EventArgs e)
        {
            try
            {
                StringBuilder sb = new StringBuilder();
                sb.AppendFormat("Patient {0} {1}\r\n", m_Patient.FirstName, m_Patient.LastName);
                sb.AppendFormat("Has completed on the Online Forms {0} on {1}\r\n", m_Assignment.Name, m_Assignment.DateCompleted);

                string[] personId = new string[] { m_Assignment.EMRPersonID };

                GaldaRelServices.CreateNewTask(personId, "Completed Online Formsets",
                                       "6d9075d9-5833-4c07-8ade-bd18cd307c7c", sb.ToString(), false);
            }
            catch (Exception ex)
            {
                Boolean tempVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tempVal;
            }
        }

        /// <summary>
        /// Passes the patient id to the host so it can open the chart; errors are only reported.
        /// </summary>
        private void m_btnOpenChart_Click(object sender, System.EventArgs e)
        {
            try
            {
                GaldaRelServices.FireGoToPatientChart(m_Patient.Id);
            }
            catch (Exception ex)
            {
                Boolean tempVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tempVal;
            }
        }

        /// <summary>
        /// Opens the forward dialog with the assignment's notes as its thread and a localized
        /// description. On OK it reassigns the assignment to the chosen principal, then saves any
        /// new note and the assignment in one transaction and closes this form. On cancel nothing
        /// changes.
        /// </summary>
        private void m_btnForward_Click(object sender, EventArgs e)
        {
            try
            {
                using (frmForwardItem frm = Factory.CreateInstance<frmForwardItem>())
                {
                    if (frm == null)
                    {
                        return;
                    }
                    frm.Icon = Icon;
                    frm.Thread = m_Assignment.Notes;

                    // Fills "Online formset completed {0} by {1}." with the completion date and
                    // the patient's name.
                    frm.ItemDescription = string.Format(m_sForwardText.Value, m_Assignment.DateCompleted.ToString(), m_Patient.BuildNameString());
                    frm.ItemId = m_Assignment.Id;
                    if (WinFormsUtility.ShowFormModal(frm) == System.Windows.Forms.DialogResult.OK)
                    {
                        m_Assignment.AssignedTo = frm.SelectedPrincipal;
                        m_Assignment.AssignedToType = frm.SelectedPrincipalType;
                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                        {
                            using (TransactionalBlock tb = new TransactionalBlock(cdb))
                            {
                                if (frm.NewNote != null)
                                {
                                    frm.NewNote.Save(cdb, Session.CurrentUser);
                                }
                                m_Assignment.Save(cdb, Session.CurrentUser);
                                tb.Complete();
                            }
                        }
                        this.Close();
                    }
                }
            }
            catch (Exception ex)
            {
                Boolean tempVal = ExceptionHandler.ShowGUI;
                ExceptionHandler.ShowGUI = true;
                ExceptionHandler.HandleException(ex);
                ExceptionHandler.ShowGUI = tempVal;
            }
        }
        #endregion

        #region Windows Form Designer generated code
        /// <summary>
        /// Designer-built layout. The constructor depends on three values set here: the list's
        /// single "Introduction" item, the combo's single entry, and the import button's "Import"
        /// text. The import and save buttons start disabled: the import button waits for
        /// UpdateImportButton, and the save button is enabled after a new comment is added.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.Windows.Forms.ListViewItem listViewItem1 = new System.Windows.Forms.ListViewItem("Introduction");
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmImportPatientTemplate2));
            this.toolStripContainer1 = new System.Windows.Forms.ToolStripContainer();
            this.m_Splitter = new System.Windows.Forms.SplitContainer();
            this.m_pnlCompletedForms = new System.Windows.Forms.GroupBox();
            this.m_lvTemplatesInSet = new System.Windows.Forms.ListView();
            this.m_colName = new System.Windows.Forms.ColumnHeader();
            this.m_ilApprovedRejected = new System.Windows.Forms.ImageList(this.components);
            this.m_pnlPatientInfo = new System.Windows.Forms.GroupBox();
            this.chkImportLog = new System.Windows.Forms.CheckBox();
            this.m_lblProxyName = new System.Windows.Forms.Label();
            this.lblNoEncounter = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.lblCompletionDate = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.lblAssignmentDate = new System.Windows.Forms.Label();
            this.m_cboEncounter = new System.Windows.Forms.ComboBox();
            this.m_lblEncounterCaption = new System.Windows.Forms.Label();
            this.m_btnNewNote = new System.Windows.Forms.Button();
            this.m_ocxNotes = new ocxNotes();
            this.m_lblNotesCaption = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this.m_lblAddressCaption = new System.Windows.Forms.Label();
            this.m_lblNameCaption = new System.Windows.Forms.Label();
            this.m_lblPatientName = new System.Windows.Forms.Label();
            this.m_lblPatientAddress = new System.Windows.Forms.Label();
            this.m_lblPatientDOB = new System.Windows.Forms.Label();
            this.m_pnlCurrentTemplate = new System.Windows.Forms.GroupBox();
            this.m_chkReject = new System.Windows.Forms.CheckBox();
            this.m_chkAccept = new System.Windows.Forms.CheckBox();
            this.m_ocxPreviewOnlineTemplate = new ocxPreviewOnlineTemplate();
            this.m_MainToolbar = new System.Windows.Forms.ToolStrip();
            this.m_btnImportReject = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.m_btnAcceptAll = new System.Windows.Forms.ToolStripButton();
            this.m_btnRejectAll = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.m_btnSave = new System.Windows.Forms.ToolStripButton();
            this.m_btnForward = new System.Windows.Forms.ToolStripButton();
            this.m_btnAddToDoTask = new System.Windows.Forms.ToolStripButton();
            this.m_btnOpenChart = new System.Windows.Forms.ToolStripButton();
            this.m_sApprove = new LocalizableString();
            this.m_sReject = new LocalizableString();
            this.m_sApproveAll = new LocalizableString();
            this.m_sRejectAll = new LocalizableString();
            this.m_sForwardText = new LocalizableString();
            this.toolStripContainer1.ContentPanel.SuspendLayout();
            this.toolStripContainer1.TopToolStripPanel.SuspendLayout();
            this.toolStripContainer1.SuspendLayout();
            this.m_Splitter.Panel1.SuspendLayout();
            this.m_Splitter.Panel2.SuspendLayout();
            this.m_Splitter.SuspendLayout();
            this.m_pnlCompletedForms.SuspendLayout();
            this.m_pnlPatientInfo.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxNotes)).BeginInit();
            this.m_pnlCurrentTemplate.SuspendLayout();
            this.m_MainToolbar.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolStripContainer1
            // 
            this.toolStripContainer1.BottomToolStripPanelVisible = false;
            this.toolStripContainer1.ContentPanel.Controls.Add(this.m_Splitter);
            this.toolStripContainer1.ContentPanel.Margin = new System.Windows.Forms.Padding(2);
            this.toolStripContainer1.ContentPanel.Size = new System.Drawing.Size(712, 530);
            this.toolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.toolStripContainer1.LeftToolStripPanelVisible = false;
            this.toolStripContainer1.Location = new System.Drawing.Point(2, 2);
            this.toolStripContainer1.Margin = new System.Windows.Forms.Padding(2);
            this.toolStripContainer1.Name = "toolStripContainer1";
            this.toolStripContainer1.RightToolStripPanelVisible = false;
            this.toolStripContainer1.Size = new System.Drawing.Size(712, 566);
            this.toolStripContainer1.TabIndex = 0;
            this.toolStripContainer1.Text = "toolStripContainer1";
            this.toolStripContainer1.TopToolStripPanel.Controls.Add(this.m_MainToolbar);
            // 
            // m_Splitter
            // 
            this.m_Splitter.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_Splitter.Location = new System.Drawing.Point(0, 0);
            this.m_Splitter.Margin = new System.Windows.Forms.Padding(2);
            this.m_Splitter.Name = "m_Splitter";
            this.m_Splitter.Panel1.Controls.Add(this.m_pnlCompletedForms);
            this.m_Splitter.Panel2.Controls.Add(this.m_pnlPatientInfo);
            this.m_Splitter.Panel2.Controls.Add(this.m_pnlCurrentTemplate);
            this.m_Splitter.Size = new System.Drawing.Size(712, 530);
            this.m_Splitter.SplitterDistance = 159;
            this.m_Splitter.SplitterWidth = 3;
            this.m_Splitter.TabIndex = 29;
            // 
            // m_pnlCompletedForms
            // 
            this.m_pnlCompletedForms.Controls.Add(this.m_lvTemplatesInSet);
            this.m_pnlCompletedForms.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_pnlCompletedForms.ForeColor = System.Drawing.Color.Blue;
            this.m_pnlCompletedForms.Location = new System.Drawing.Point(0, 0);
            this.m_pnlCompletedForms.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlCompletedForms.Name = "m_pnlCompletedForms";
            this.m_pnlCompletedForms.Padding = new System.Windows.Forms.Padding(4);
            this.m_pnlCompletedForms.Size = new System.Drawing.Size(159, 530);
            this.m_pnlCompletedForms.TabIndex = 28;
            this.m_pnlCompletedForms.TabStop = false;
            this.m_pnlCompletedForms.Text = "Completed Forms";
            // 
            // m_lvTemplatesInSet
            // 
            this.m_lvTemplatesInSet.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.m_colName});
            this.m_lvTemplatesInSet.Dock = System.Windows.Forms.DockStyle.Fill;
            this.m_lvTemplatesInSet.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lvTemplatesInSet.FullRowSelect = true;
            this.m_lvTemplatesInSet.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None;
            this.m_lvTemplatesInSet.HideSelection = false;
            listViewItem1.StateImageIndex = 0;
            this.m_lvTemplatesInSet.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem1});
            this.m_lvTemplatesInSet.Location = new System.Drawing.Point(4, 17);
            this.m_lvTemplatesInSet.Margin = new System.Windows.Forms.Padding(2);
            this.m_lvTemplatesInSet.Name = "m_lvTemplatesInSet";
            this.m_lvTemplatesInSet.Size = new System.Drawing.Size(151, 509);
            this.m_lvTemplatesInSet.SmallImageList = this.m_ilApprovedRejected;
            this.m_lvTemplatesInSet.TabIndex = 0;
            this.m_lvTemplatesInSet.UseCompatibleStateImageBehavior = false;
            this.m_lvTemplatesInSet.View = System.Windows.Forms.View.Details;
            this.m_lvTemplatesInSet.ItemSelectionChanged += new System.Windows.Forms.ListViewItemSelectionChangedEventHandler(this.m_lvTemplatesInSet_ItemSelectionChanged);
            // 
            // m_colName
            // 
            this.m_colName.Text = "Name";
            this.m_colName.Width = 276;
            // 
            // m_ilApprovedRejected
            // 
            this.m_ilApprovedRejected.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.m_ilApprovedRejected.ImageSize = new System.Drawing.Size(16, 16);
            this.m_ilApprovedRejected.TransparentColor = System.Drawing.Color.Magenta;
            // 
            // m_pnlPatientInfo
            // 
            this.m_pnlPatientInfo.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_pnlPatientInfo.Controls.Add(this.chkImportLog);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblProxyName);
            this.m_pnlPatientInfo.Controls.Add(this.lblNoEncounter);
            this.m_pnlPatientInfo.Controls.Add(this.label4);
            this.m_pnlPatientInfo.Controls.Add(this.lblCompletionDate);
            this.m_pnlPatientInfo.Controls.Add(this.label2);
            this.m_pnlPatientInfo.Controls.Add(this.lblAssignmentDate);
            this.m_pnlPatientInfo.Controls.Add(this.m_cboEncounter);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblEncounterCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_btnNewNote);
            this.m_pnlPatientInfo.Controls.Add(this.m_ocxNotes);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblNotesCaption);
            this.m_pnlPatientInfo.Controls.Add(this.label1);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblAddressCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblNameCaption);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientName);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientAddress);
            this.m_pnlPatientInfo.Controls.Add(this.m_lblPatientDOB);
            this.m_pnlPatientInfo.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_pnlPatientInfo.Location = new System.Drawing.Point(3, 2);
            this.m_pnlPatientInfo.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlPatientInfo.Name = "m_pnlPatientInfo";
            this.m_pnlPatientInfo.Padding = new System.Windows.Forms.Padding(2);
            this.m_pnlPatientInfo.Size = new System.Drawing.Size(547, 464);
            this.m_pnlPatientInfo.TabIndex = 4;
            this.m_pnlPatientInfo.TabStop = false;
            this.m_pnlPatientInfo.Text = "Overview";
            // 
            // chkImportLog
            // 
            this.chkImportLog.AutoSize = true;
            this.chkImportLog.Location = new System.Drawing.Point(124, 363);
            this.chkImportLog.Name = "chkImportLog";
            this.chkImportLog.Size = new System.Drawing.Size(148, 17);
            this.chkImportLog.TabIndex = 38;
            this.chkImportLog.Text = "Show Detailed Import Log";
            this.chkImportLog.UseVisualStyleBackColor = true;
            // 
            // m_lblProxyName
            // 
            this.m_lblProxyName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblProxyName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.m_lblProxyName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblProxyName.Location = new System.Drawing.Point(9, 146);
            this.m_lblProxyName.Name = "m_lblProxyName";
            this.m_lblProxyName.Size = new System.Drawing.Size(378, 23);
            this.m_lblProxyName.TabIndex = 37;
            this.m_lblProxyName.Text = "Message Sent by <Jane, Smith>";
            // 
            // lblNoEncounter
            // 
            this.lblNoEncounter.AutoSize = true;
            this.lblNoEncounter.Font = new System.Drawing.Font("Arial", 9F);
            this.lblNoEncounter.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblNoEncounter.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblNoEncounter.Location = new System.Drawing.Point(120, 173);
            this.lblNoEncounter.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblNoEncounter.Name = "lblNoEncounter";
            this.lblNoEncounter.Size = new System.Drawing.Size(92, 15);
            this.lblNoEncounter.TabIndex = 36;
            this.lblNoEncounter.Text = "lblNoEncounter";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.Font = new System.Drawing.Font("Arial", 9F);
            this.label4.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label4.Location = new System.Drawing.Point(8, 121);
            this.label4.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(103, 15);
            this.label4.TabIndex = 35;
            this.label4.Text = "Completion Date:";
            // 
            // lblCompletionDate
            // 
            this.lblCompletionDate.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblCompletionDate.AutoEllipsis = true;
            this.lblCompletionDate.Font = new System.Drawing.Font("Arial", 9F);
            this.lblCompletionDate.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblCompletionDate.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblCompletionDate.Location = new System.Drawing.Point(118, 121);
            this.lblCompletionDate.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblCompletionDate.Name = "lblCompletionDate";
            this.lblCompletionDate.Size = new System.Drawing.Size(423, 14);
            this.lblCompletionDate.TabIndex = 34;
            this.lblCompletionDate.Text = "{Date of completion here}";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.Font = new System.Drawing.Font("Arial", 9F);
            this.label2.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label2.Location = new System.Drawing.Point(8, 97);
            this.label2.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(98, 15);
            this.label2.TabIndex = 33;
            this.label2.Text = "Assignment Date:";
            // 
            // lblAssignmentDate
            // 
            this.lblAssignmentDate.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lblAssignmentDate.AutoEllipsis = true;
            this.lblAssignmentDate.Font = new System.Drawing.Font("Arial", 9F);
            this.lblAssignmentDate.ForeColor = System.Drawing.SystemColors.ControlText;
            this.lblAssignmentDate.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.lblAssignmentDate.Location = new System.Drawing.Point(118, 97);
            this.lblAssignmentDate.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.lblAssignmentDate.Name = "lblAssignmentDate";
            this.lblAssignmentDate.Size = new System.Drawing.Size(423, 14);
            this.lblAssignmentDate.TabIndex = 32;
            this.lblAssignmentDate.Text = "{Date of Assignment here}";
            // 
            // m_cboEncounter
            // 
            this.m_cboEncounter.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_cboEncounter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.m_cboEncounter.FormattingEnabled = true;
            this.m_cboEncounter.Items.AddRange(new object[] {
            "Create a new encounter"});
            this.m_cboEncounter.Location = new System.Drawing.Point(120, 171);
            this.m_cboEncounter.Margin = new System.Windows.Forms.Padding(2);
            this.m_cboEncounter.Name = "m_cboEncounter";
            this.m_cboEncounter.Size = new System.Drawing.Size(336, 21);
            this.m_cboEncounter.TabIndex = 31;
            // 
            // m_lblEncounterCaption
            // 
            this.m_lblEncounterCaption.AutoSize = true;
            this.m_lblEncounterCaption.Font = new System.Drawing.Font("Arial", 9F);
            this.m_lblEncounterCaption.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblEncounterCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblEncounterCaption.Location = new System.Drawing.Point(8, 174);
            this.m_lblEncounterCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblEncounterCaption.Name = "m_lblEncounterCaption";
            this.m_lblEncounterCaption.Size = new System.Drawing.Size(66, 15);
            this.m_lblEncounterCaption.TabIndex = 30;
            this.m_lblEncounterCaption.Text = "Encounter:";
            // 
            // m_btnNewNote
            // 
            this.m_btnNewNote.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnNewNote.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_btnNewNote.Location = new System.Drawing.Point(413, 355);
            this.m_btnNewNote.Margin = new System.Windows.Forms.Padding(2);
            this.m_btnNewNote.Name = "m_btnNewNote";
            this.m_btnNewNote.Size = new System.Drawing.Size(128, 26);
            this.m_btnNewNote.TabIndex = 29;
            this.m_btnNewNote.Text = "Add  Comment";
            this.m_btnNewNote.UseVisualStyleBackColor = true;
            this.m_btnNewNote.Click += new System.EventHandler(this.m_btnNewNote_Click);
            // 
            // m_ocxNotes
            // 
            this.m_ocxNotes.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_ocxNotes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxNotes.HTMLBackColor = null;
            this.m_ocxNotes.Location = new System.Drawing.Point(120, 196);
            this.m_ocxNotes.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.m_ocxNotes.Name = "m_ocxNotes";
            this.m_ocxNotes.Size = new System.Drawing.Size(422, 153);
            this.m_ocxNotes.TabIndex = 28;
            // 
            // m_lblNotesCaption
            // 
            this.m_lblNotesCaption.AutoSize = true;
            this.m_lblNotesCaption.Font = new System.Drawing.Font("Arial", 9F);
            this.m_lblNotesCaption.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblNotesCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblNotesCaption.Location = new System.Drawing.Point(8, 196);
            this.m_lblNotesCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblNotesCaption.Name = "m_lblNotesCaption";
            this.m_lblNotesCaption.Size = new System.Drawing.Size(40, 15);
            this.m_lblNotesCaption.TabIndex = 27;
            this.m_lblNotesCaption.Text = "Notes";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Font = new System.Drawing.Font("Arial", 9F);
            this.label1.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.label1.Location = new System.Drawing.Point(9, 72);
            this.label1.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(77, 15);
            this.label1.TabIndex = 26;
            this.label1.Text = "Date of Birth:";
            // 
            // m_lblAddressCaption
            // 
            this.m_lblAddressCaption.AutoSize = true;
            this.m_lblAddressCaption.Font = new System.Drawing.Font("Arial", 9F);
            this.m_lblAddressCaption.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblAddressCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblAddressCaption.Location = new System.Drawing.Point(9, 48);
            this.m_lblAddressCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblAddressCaption.Name = "m_lblAddressCaption";
            this.m_lblAddressCaption.Size = new System.Drawing.Size(56, 15);
            this.m_lblAddressCaption.TabIndex = 25;
            this.m_lblAddressCaption.Text = "Address:";
            // 
            // m_lblNameCaption
            // 
            this.m_lblNameCaption.AutoSize = true;
            this.m_lblNameCaption.Font = new System.Drawing.Font("Arial", 9F);
            this.m_lblNameCaption.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblNameCaption.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblNameCaption.Location = new System.Drawing.Point(9, 25);
            this.m_lblNameCaption.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblNameCaption.Name = "m_lblNameCaption";
            this.m_lblNameCaption.Size = new System.Drawing.Size(44, 15);
            this.m_lblNameCaption.TabIndex = 24;
            this.m_lblNameCaption.Text = "Name:";
            // 
            // m_lblPatientName
            // 
            this.m_lblPatientName.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblPatientName.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold);
            this.m_lblPatientName.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblPatientName.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblPatientName.Location = new System.Drawing.Point(121, 24);
            this.m_lblPatientName.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblPatientName.Name = "m_lblPatientName";
            this.m_lblPatientName.Size = new System.Drawing.Size(421, 15);
            this.m_lblPatientName.TabIndex = 20;
            this.m_lblPatientName.Text = "{Patient name here}";
            // 
            // m_lblPatientAddress
            // 
            this.m_lblPatientAddress.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblPatientAddress.Font = new System.Drawing.Font("Arial", 9F);
            this.m_lblPatientAddress.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblPatientAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblPatientAddress.Location = new System.Drawing.Point(118, 48);
            this.m_lblPatientAddress.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblPatientAddress.Name = "m_lblPatientAddress";
            this.m_lblPatientAddress.Size = new System.Drawing.Size(424, 14);
            this.m_lblPatientAddress.TabIndex = 21;
            this.m_lblPatientAddress.Text = "{Patient address here}";
            // 
            // m_lblPatientDOB
            // 
            this.m_lblPatientDOB.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblPatientDOB.AutoEllipsis = true;
            this.m_lblPatientDOB.Font = new System.Drawing.Font("Arial", 9F);
            this.m_lblPatientDOB.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_lblPatientDOB.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            this.m_lblPatientDOB.Location = new System.Drawing.Point(118, 72);
            this.m_lblPatientDOB.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblPatientDOB.Name = "m_lblPatientDOB";
            this.m_lblPatientDOB.Size = new System.Drawing.Size(424, 14);
            this.m_lblPatientDOB.TabIndex = 22;
            this.m_lblPatientDOB.Text = "{Date of birth here}";
            // 
            // m_pnlCurrentTemplate
            // 
            this.m_pnlCurrentTemplate.Controls.Add(this.m_chkReject);
            this.m_pnlCurrentTemplate.Controls.Add(this.m_chkAccept);
            this.m_pnlCurrentTemplate.Controls.Add(this.m_ocxPreviewOnlineTemplate);
            this.m_pnlCurrentTemplate.ForeColor = System.Drawing.Color.Blue;
            this.m_pnlCurrentTemplate.Location = new System.Drawing.Point(164, 482);
            this.m_pnlCurrentTemplate.Margin = new System.Windows.Forms.Padding(2);
            this.m_pnlCurrentTemplate.Name = "m_pnlCurrentTemplate";
            this.m_pnlCurrentTemplate.Padding = new System.Windows.Forms.Padding(2);
            this.m_pnlCurrentTemplate.Size = new System.Drawing.Size(384, 208);
            this.m_pnlCurrentTemplate.TabIndex = 29;
            this.m_pnlCurrentTemplate.TabStop = false;
            this.m_pnlCurrentTemplate.Text = "Current Template";
            // 
            // m_chkReject
            // 
            this.m_chkReject.Appearance = System.Windows.Forms.Appearance.Button;
            this.m_chkReject.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
            this.m_chkReject.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            this.m_chkReject.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.m_chkReject.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_chkReject.Image = Properties.Resources.imgError_16x16;
            this.m_chkReject.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_chkReject.Location = new System.Drawing.Point(99, 20);
            this.m_chkReject.Margin = new System.Windows.Forms.Padding(2);
            this.m_chkReject.Name = "m_chkReject";
            this.m_chkReject.Padding = new System.Windows.Forms.Padding(2);
            this.m_chkReject.Size = new System.Drawing.Size(87, 26);
            this.m_chkReject.TabIndex = 3;
            this.m_chkReject.Text = "Reject";
            this.m_chkReject.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.m_chkReject.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.m_chkReject.UseVisualStyleBackColor = true;
            // 
            // m_chkAccept
            // 
            this.m_chkAccept.Appearance = System.Windows.Forms.Appearance.Button;
            this.m_chkAccept.FlatAppearance.BorderColor = System.Drawing.Color.DimGray;
            this.m_chkAccept.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(192)))), ((int)(((byte)(255)))));
            this.m_chkAccept.FlatStyle = System.Windows.Forms.FlatStyle.Flat;
            this.m_chkAccept.ForeColor = System.Drawing.SystemColors.ControlText;
            this.m_chkAccept.Image = Properties.Resources.imgCheck_16x16;
            this.m_chkAccept.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.m_chkAccept.Location = new System.Drawing.Point(4, 20);
            this.m_chkAccept.Margin = new System.Windows.Forms.Padding(2);
            this.m_chkAccept.Name = "m_chkAccept";
            this.m_chkAccept.Padding = new System.Windows.Forms.Padding(1);
            this.m_chkAccept.Size = new System.Drawing.Size(91, 26);
            this.m_chkAccept.TabIndex = 2;
            this.m_chkAccept.Text = "Accept";
            this.m_chkAccept.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.m_chkAccept.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText;
            this.m_chkAccept.UseVisualStyleBackColor = true;
            // 
            // m_ocxPreviewOnlineTemplate
            // 
            this.m_ocxPreviewOnlineTemplate.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_ocxPreviewOnlineTemplate.AutoScroll = true;
            this.m_ocxPreviewOnlineTemplate.BackColor = System.Drawing.SystemColors.Control;
            this.m_ocxPreviewOnlineTemplate.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.m_ocxPreviewOnlineTemplate.EmrImagesDirectory = null;
            this.m_ocxPreviewOnlineTemplate.Location = new System.Drawing.Point(4, 53);
            this.m_ocxPreviewOnlineTemplate.Margin = new System.Windows.Forms.Padding(2);
            this.m_ocxPreviewOnlineTemplate.Name = "m_ocxPreviewOnlineTemplate";
            this.m_ocxPreviewOnlineTemplate.Size = new System.Drawing.Size(376, 152);
            this.m_ocxPreviewOnlineTemplate.TabIndex = 1;
            // 
            // m_MainToolbar
            // 
            this.m_MainToolbar.Dock = System.Windows.Forms.DockStyle.None;
            this.m_MainToolbar.Font = new System.Drawing.Font("Arial", 7.2F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_MainToolbar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.m_btnImportReject,
            this.toolStripSeparator1,
            this.m_btnAcceptAll,
            this.m_btnRejectAll,
            this.toolStripSeparator2,
            this.m_btnSave,
            this.m_btnForward,
            this.m_btnAddToDoTask,
            this.m_btnOpenChart});
            this.m_MainToolbar.Location = new System.Drawing.Point(3, 0);
            this.m_MainToolbar.Name = "m_MainToolbar";
            this.m_MainToolbar.Size = new System.Drawing.Size(463, 36);
            this.m_MainToolbar.TabIndex = 0;
            // 
            // m_btnImportReject
            // 
            this.m_btnImportReject.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.m_btnImportReject.Enabled = false;
            this.m_btnImportReject.Image = ((System.Drawing.Image)(resources.GetObject("m_btnImportReject.Image")));
            this.m_btnImportReject.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnImportReject.Name = "m_btnImportReject";
            this.m_btnImportReject.Size = new System.Drawing.Size(41, 33);
            this.m_btnImportReject.Text = "Import";
            this.m_btnImportReject.Click += new System.EventHandler(this.m_btnImportReject_Click);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(6, 36);
            // 
            // m_btnAcceptAll
            // 
            this.m_btnAcceptAll.Image = Properties.Resources.imgCheck_16x16;
            this.m_btnAcceptAll.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnAcceptAll.Name = "m_btnAcceptAll";
            this.m_btnAcceptAll.Size = new System.Drawing.Size(102, 33);
            this.m_btnAcceptAll.Text = "Accept && Import All";
            this.m_btnAcceptAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnAcceptAll.ToolTipText = "Accept & Import All";
            this.m_btnAcceptAll.Click += new System.EventHandler(this.m_btnAcceptAll_Click);
            // 
            // m_btnRejectAll
            // 
            this.m_btnRejectAll.Image = Properties.Resources.imgError_16x16;
            this.m_btnRejectAll.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnRejectAll.Name = "m_btnRejectAll";
            this.m_btnRejectAll.Size = new System.Drawing.Size(57, 33);
            this.m_btnRejectAll.Text = "Reject All";
            this.m_btnRejectAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnRejectAll.Click += new System.EventHandler(this.m_btnRejectAll_Click);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(6, 36);
            // 
            // m_btnSave
            // 
            this.m_btnSave.Enabled = false;
            this.m_btnSave.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnSave.Image = Properties.Resources.imgSave_16x16;
            this.m_btnSave.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnSave.Name = "m_btnSave";
            this.m_btnSave.Size = new System.Drawing.Size(35, 33);
            this.m_btnSave.Text = "Save";
            this.m_btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnSave.Click += new System.EventHandler(this.m_btnSave_Click);
            // 
            // m_btnForward
            // 
            this.m_btnForward.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnForward.Image = Properties.Resources.imgForward_16x16;
            this.m_btnForward.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnForward.Name = "m_btnForward";
            this.m_btnForward.Size = new System.Drawing.Size(48, 33);
            this.m_btnForward.Text = "Forward";
            this.m_btnForward.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnForward.Click += new System.EventHandler(this.m_btnForward_Click);
            // 
            // m_btnAddToDoTask
            // 
            this.m_btnAddToDoTask.Image = ((System.Drawing.Image)(resources.GetObject("m_btnAddToDoTask.Image")));
            this.m_btnAddToDoTask.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnAddToDoTask.Name = "m_btnAddToDoTask";
            this.m_btnAddToDoTask.Size = new System.Drawing.Size(60, 33);
            this.m_btnAddToDoTask.Text = "Send Task";
            this.m_btnAddToDoTask.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnAddToDoTask.Click += new System.EventHandler(this.m_btnAddToDoTask_Click);
            // 
            // m_btnOpenChart
            // 
            this.m_btnOpenChart.Font = new System.Drawing.Font("Arial", 7.2F);
            this.m_btnOpenChart.Image = Properties.Resources.imgFolder_Open_16x16;
            this.m_btnOpenChart.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.m_btnOpenChart.Name = "m_btnOpenChart";
            this.m_btnOpenChart.Size = new System.Drawing.Size(65, 33);
            this.m_btnOpenChart.Text = "Open Chart";
            this.m_btnOpenChart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText;
            this.m_btnOpenChart.Click += new System.EventHandler(this.m_btnOpenChart_Click);
            // 
            // m_sApprove
            // 
            this.m_sApprove.Description = null;
            this.m_sApprove.Value = "Accept {0}";
            // 
            // m_sReject
            // 
            this.m_sReject.Description = null;
            this.m_sReject.Value = "Reject {0}";
            // 
            // m_sApproveAll
            // 
            this.m_sApproveAll.Description = null;
            this.m_sApproveAll.Value = "Accept all";
            // 
            // m_sRejectAll
            // 
            this.m_sRejectAll.Description = null;
            this.m_sRejectAll.Value = "Reject all";
            // 
            // m_sForwardText
            // 
            this.m_sForwardText.Description = null;
            this.m_sForwardText.Value = "Online formset completed {0} by {1}.";
            // 
            // frmImportPatientTemplate2
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(716, 570);
            this.Controls.Add(this.toolStripContainer1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.Margin = new System.Windows.Forms.Padding(2);
            this.Name = "frmImportPatientTemplate2";
            this.Padding = new System.Windows.Forms.Padding(2);
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Import Online Form";
            this.toolStripContainer1.ContentPanel.ResumeLayout(false);
            this.toolStripContainer1.TopToolStripPanel.ResumeLayout(false);
            this.toolStripContainer1.TopToolStripPanel.PerformLayout();
            this.toolStripContainer1.ResumeLayout(false);
            this.toolStripContainer1.PerformLayout();
            this.m_Splitter.Panel1.ResumeLayout(false);
            this.m_Splitter.Panel2.ResumeLayout(false);
            this.m_Splitter.ResumeLayout(false);
            this.m_pnlCompletedForms.ResumeLayout(false);
            this.m_pnlPatientInfo.ResumeLayout(false);
            this.m_pnlPatientInfo.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxNotes)).EndInit();
            this.m_pnlCurrentTemplate.ResumeLayout(false);
            this.m_MainToolbar.ResumeLayout(false);
            this.m_MainToolbar.PerformLayout();
            this.ResumeLayout(false);
        }
        #endregion

        #region Inner Classes
        /// <summary>
        /// Tag attached to each list row: whether it is the intro row or a form, which template set
        /// member it stands for, and its decision state. UpdateImportButton and Import read only
        /// these tags, not the row icons.
        /// </summary>
        private class ListViewItemData
        {
            private MemberTemplateApprovalState m_State;
            private GaldaRelTemplateSetMember m_Template;
            private ListViewItemTypes m_Type;

            /// <summary>
            /// Gives an intro-type item with no template; Import uses it as a placeholder before
            /// the first row.
            /// </summary>
            public ListViewItemData()
            {
                m_State = MemberTemplateApprovalState.Undecided;
                m_Type = ListViewItemTypes.PatientInfo;
                m_Template = null;
            }

            /// <summary>
            /// Leaves the template null. RefreshData uses it for the intro row.
            /// </summary>
            public ListViewItemData(ListViewItemTypes type)
            {
                m_State = MemberTemplateApprovalState.Undecided;
                m_Type = type;
            }

            /// <summary>
            /// Every form row starts undecided. RefreshData changes the state to Imported for forms
            /// done in an earlier run.
            /// </summary>
            public ListViewItemData(GaldaRelTemplateSetMember template)
            {
                m_State = MemberTemplateApprovalState.Undecided;
                m_Template = template;
                m_Type = ListViewItemTypes.Template;
            }

            /// <summary>
            /// Copies the state, the type and the template reference.
            /// </summary>
            public ListViewItemData(ListViewItemData src)
            {
                m_State = src.m_State;
                m_Template = src.Template;
                m_Type = src.m_Type;
            }

            public MemberTemplateApprovalState State
            {
                get { return m_State; }
                set { m_State = value; }
            }

            public GaldaRelTemplateSetMember Template
            {
                get { return m_Template; }
                set { m_Template = value; }
            }

            public ListViewItemTypes Type
            {
                get { return m_Type; }
                set { m_Type = value; }
            }
        }

        /// <summary>
        /// Combo entry pairing display text with an encounter. A null encounter marks the "create a
        /// new encounter" choice, and Import creates one when that entry is selected.
        /// </summary>
        private class EncounterComboItem
        {
            private GaldaRel.Practice.PatientEncounter m_Encounter;
            private string m_Text;

            public EncounterComboItem(string text, GaldaRel.Practice.PatientEncounter encounter)
            {
                m_Encounter = encounter;
                m_Text = text;
            }

            public GaldaRel.Practice.PatientEncounter Encounter
            {
                get { return m_Encounter; }
            }

            public bool IsNewEncounterItem
            {
                get { return m_Encounter == null; }
            }

            public string Text
            {
                get { return m_Text; }
            }

            /// <summary>
            /// The combo shows this text, since it displays items through ToString.
            /// </summary>
            public override string ToString()
            {
                return m_Text;
            }
        }

        /// <summary>
        /// Intro row or form row. Only Template rows are counted, decided or imported.
        /// </summary>
        private enum ListViewItemTypes
        {
            PatientInfo = 0,
            Template = 1
        }

        /// <summary>
        /// Decision state kept on each row's tag. Undecided is the starting value. Imported is set
        /// only at load for forms done earlier, and those rows cannot be changed.
        /// </summary>
        private enum MemberTemplateApprovalState
        {
            Undecided = 0,
            Approved = 1,
            Rejected = 2,
            Imported = 3
        }
        #endregion
    }
}
