/*
 * Shows the signed-in user a dialog listing out-of-office providers and users for whom they act as
 * delegate, with marks for PAQ and Work Flow authority and a status column. A caller can call
 * ShouldDisplayNotifications first: it reads a stored yes/no preference and, when display is
 * allowed, fills the shared outOfOfficeUsers dictionary from two queries (providers, then users).
 * It returns true only when at least one entry was found. The Load handler reuses that dictionary
 * if it is already filled, otherwise runs the same two loads, then adds one list row per entry.
 * Closing with the check box ticked saves false to the preference, so later
 * ShouldDisplayNotifications calls return false.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Controls.Grids;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Contracts;
using GalraNo.EMR.Data;
using GalraNo.Util;

namespace GalraNo.EMR.Dialogs.WorkFlow.Manager {
    public class DelegateNotificationForm : Form {
        #region Constants

        /// <summary>
        /// Text placed in the PAQ and Work Flow cells when a flag is set; it is drawn in
        /// CheckedFont and CheckedColor, and an unset flag gets an empty string.
        /// </summary>
        private const string CheckedIdent = "ü";
        private const string DelegateNotifyUserPref = "WorkFlow Delegate Notify";

        /// <summary>
        /// Indexes into ilsImages; the Load handler picks one of these per row from
        /// DelegateAuthority.isProvider.
        /// </summary>
        private const int ProviderImage = 0;
        private const int UserImage = 1;

        private readonly Color CheckedColor = Color.Blue;
        private readonly Font CheckedFont = new Font("Wingdings", 11F);

        #endregion

        #region Private Data

        /// <summary>
        /// Keyed by provider or user id; null means nothing is loaded yet, which lets
        /// ShouldDisplayNotifications and the Load handler share one set of query results per form
        /// instance.
        /// </summary>
        private Dictionary<string, DelegateAuthority> outOfOfficeUsers;
        /// <summary>
        /// Created in the constructor under the DelegateNotifyUserPref key; read by
        /// ShouldDisplayNotifications and written only by btnClose_Click.
        /// </summary>
        private UserPrefBool displayNotifications;

        #endregion

        #region Designer Fields

        private IContainer components;
        private NGListView lvwUsers;
        private ColumnHeader chName;
        private ColumnHeader chPAQ;
        private Button btnClose;
        private ImageList ilsImages;
        private Label lblDelegateMessage;
        private CheckBox chkDontShowAgain;
        private ColumnHeader chWorkFlow;
        private ColumnHeader chOutOfOfficeStatus;

        #endregion

        #region Constructors

        public DelegateNotificationForm() {
            InitializeComponent();

            // Set up the user's notification preference control.
            this.displayNotifications = new UserPrefBool(DelegateNotifyUserPref, true, UserPrefBool.BoolType.Yes,
                true);
        }

        #endregion

        private void DelegateNotificationForm_Load(object sender, EventArgs e) {
            // Set form default buttons.
            this.AcceptButton = btnClose;
            // Both keys route through btnClose, so Enter and Esc run btnClose_Click and honour the
            // check box just like a mouse click.
            this.CancelButton = btnClose;

            // Load out of office delegate providers / users.
            if (outOfOfficeUsers == null) {
                // Each load method creates the dictionary when it is still null, so calling them
                // in either order is safe; providers are added first.
                LoadOutOfOfficeProviders();
                LoadOutOfOfficeUsers();
            }

            // Populate list.
            foreach (DelegateAuthority da in outOfOfficeUsers.Values) {
                int imageInd = (da.isProvider ? ProviderImage : UserImage);
                ListViewItem lvi = lvwUsers.Items.Add(da.name, imageInd);
                // Without this, the sub-items would take the row's font and colour, and the check
                // marks would lose CheckedFont and CheckedColor.
                lvi.UseItemStyleForSubItems = false;

                // Sub-items must be added in column order: PAQ, Work Flow, then Status.
                AddCheckedSubItem(lvi, da.isPAQAuth);
                AddCheckedSubItem(lvi, da.isWorkFlowAuth);

                // Scheduled entries have their weekdays and date ranges loaded into the two lists,
                // which are then formatted as the status text; if the schedule load returns false,
                // the row gets no status cell.
                if (da.isScheduled) {
                    var DOWList = new List<DayOfWeek>();
                    var dateRanges = new List<DateRange>();
                    var loadResult = false;
                    if (da.isProvider) {
                        loadResult = Provider.LoadSchedule(CurrentEnv.practice_id, da.id, DOWList, dateRanges);
                    }
                    else {
                        loadResult = User.LoadSchedule(CurrentEnv.practice_id, da.id, DOWList, dateRanges);
                    }
                    if (loadResult) {
                        string statusDesc = ScheduledUser.GetScheduledString(true, DOWList, dateRanges);
                        lvi.SubItems.Add(statusDesc);
                    }
                }
                else {
                    // Unscheduled entries get fixed status text.
                    lvi.SubItems.Add("Out of Office.");
                }
            }
        }

        private void btnClose_Click(object sender, EventArgs e) {
            if (chkDontShowAgain.Checked) {
                try {
                    // Saving false makes later ShouldDisplayNotifications calls return false; a
                    // save error is reported, but the dialog still closes with OK.
                    this.displayNotifications.Save(false);
                }
                catch (Exception ex) {
                    AdministratorForm.DisplayError("Error while saving delegate notification preference:\n" +
                                                   ex.Message);
                }
            }

            this.DialogResult = DialogResult.OK;
            this.Close();
        }

        private void DelegateNotificationForm_FormClosing(object sender, FormClosingEventArgs e) {
        }


        /// <summary>
        /// A preference load error is reported, and the check then goes on with whatever Value
        /// holds.
        /// </summary>
        public bool ShouldDisplayNotifications() {
            // Check if notifications preferences indicate we should not display this screen.
            try {
                this.displayNotifications.Load();
            }
            catch (Exception ex) {
                AdministratorForm.DisplayError("Error while loading delegate notification preference:\n" +
                                               ex.Message);
            }

            if (this.displayNotifications.Value == false) {
                return false;
            }

            // Load out of office delegate providers / users.
            if (outOfOfficeUsers == null) {
                LoadOutOfOfficeProviders();
                LoadOutOfOfficeUsers();
            }
            // After a failed query the dictionary may be empty or partly filled; the count decides
            // the result either way.
            return outOfOfficeUsers.Count > 0;
        }

        /// <summary>
        /// Adds providers the current user is delegate for who are out of office; returns false
        /// after reporting any error, and the shown callers discard the result.
        /// </summary>
        private bool LoadOutOfOfficeProviders() {
            DatabaseClient client = null;
            try {
                if (outOfOfficeUsers == null) {
                    outOfOfficeUsers = new Dictionary<string, DelegateAuthority>();
                }

                List<SmartParam> sqlParams = new List<SmartParam>();
                sqlParams.Add(new SmartParam("@practice_id1", CurrentEnv.practice_id));
                sqlParams.Add(new SmartParam("@user_id", CurrentEnv.user_id));

                string sql = "SELECT pm.provider_id, d.display_paq_ind, d.display_workflow_ind, " +
                             "pm.last_name, pm.first_name, pm.middle_name, pm.degree, pp.scheduled_ind " +
                             "FROM workflow_prov_delegates d " +
                             "INNER JOIN provider_mstr pm ON pm.provider_id = d.provider_id " +
                             "INNER JOIN provider_practice_mstr pp ON pp.practice_id = d.practice_id AND pp.provider_id = d.provider_id " +
                             "WHERE d.practice_id = @practice_id1 AND d.delegate_user_id = @user_id ";
                // The exclusion clause and its @provider_id parameter are added together, so the
                // query only refers to that parameter when it has been supplied.
                if (string.IsNullOrEmpty(CurrentEnv.assigned_provider_id) == false) {
                    sql += "AND d.provider_id <> @provider_id ";
                    sqlParams.Add(new SmartParam("@provider_id", CurrentEnv.assigned_provider_id));
                }
                // The practice id is bound twice, once as @practice_id1 and once as @practice_id2,
                // so each placeholder in the SQL has its own parameter.
                sqlParams.Add(new SmartParam("@practice_id2", CurrentEnv.practice_id));
                // Keeps only providers the database function reports as out of office and for whom
                // at least one listed delegate indicator is 'Y'.
                sql += "AND (dbo.fn_is_provider_out_of_office(@practice_id2, d.provider_id) = 'Y') " +
                       "AND (d.documents_ind = 'Y' OR d.images_ind = 'Y' OR d.notes_ind = 'Y' OR d.ics_ind = 'Y' OR " +
                       "d.labs_ind = 'Y' OR d.reports_ind = 'Y' OR d.hie_documents_ind = 'Y' OR " +
                       "d.tasks_ind = 'Y' ) " +
                       "ORDER BY pm.last_name, pm.first_name, pm.middle_name ";

                client = new DatabaseClient( InstanceMgr.ProcessInstance );

                using (SmartDataReader reader = new SmartDataReader( sql, client, sqlParams.ToArray() ) ) {
                    while (reader.Read()) {
                        string prov_id = reader[0].GetGuid();
                        bool display_paq_ind = reader[1].GetIndicator();
                        bool display_wf_ind = reader[2].GetIndicator();

                        DelegateAuthority da = null;
                        // The same provider can appear in several rows, so flags are merged with
                        // OR; for example, rows with PAQ Y / Work Flow N and PAQ N / Work Flow Y
                        // leave both flags true.
                        if (outOfOfficeUsers.TryGetValue(prov_id, out da)) {
                            da.isPAQAuth |= display_paq_ind;
                            da.isWorkFlowAuth |= display_wf_ind;
                        }
                        else {
                            string last_name = reader[3].GetString();
                            string first_name = reader[4].GetString();
                            string middle_name = reader[5].GetString();
                            string degree = reader[6].GetString();
                            string name = Misc.BuildProviderName(last_name, first_name, middle_name, degree);
                            bool isScheduled = reader[7].GetIndicator();

                            // Name and schedule flag come from the first row seen for this
                            // provider; later rows only contribute their flags.
                            da = new DelegateAuthority(prov_id, name, true, isScheduled, display_paq_ind, display_wf_ind);
                            outOfOfficeUsers.Add(prov_id, da);
                        }
                    }
                }
            }
            catch (Exception ex) {
                AdministratorForm.DisplayError("Error while loading out of office providers:\n" + ex.Message);
                return false;
            }
            finally {
                // Runs whether the query succeeded or threw, so the connection is released on both
                // paths.
                if (client != null) {
                    client.Dispose();
                }
            }
            return true;
        }

        /// <summary>
        /// Adds out-of-office users the current user is delegate for, limited to rows where
        /// tasks_ind is 'Y'; it reports errors and returns results the same way as
        /// LoadOutOfOfficeProviders.
        /// </summary>
        private bool LoadOutOfOfficeUsers() {
            DatabaseClient client = null;
            try {
                if (outOfOfficeUsers == null) {
                    outOfOfficeUsers = new Dictionary<string, DelegateAuthority>();
                }

                List<SmartParam> sqlParams = new List<SmartParam>();
                sqlParams.Add(new SmartParam("@practice_id1", CurrentEnv.practice_id));
                sqlParams.Add(new SmartParam("@user_id", CurrentEnv.user_id));
                sqlParams.Add(new SmartParam("@practice_id2", CurrentEnv.practice_id));

                string sql = "SELECT u.user_id, u.last_name, u.first_name, u.mi, o.scheduled_ind " +
                             "FROM workflow_user_delegates d " +
                             "INNER JOIN user_mstr u ON u.user_id = d.user_id " +
                             "INNER JOIN sched_user_out_of_office o ON d.practice_id = o.practice_id AND d.user_id = o.user_id " +
                             "WHERE d.practice_id = @practice_id1 AND d.delegate_user_id = @user_id " +
                             "AND (dbo.fn_is_user_out_of_office(@practice_id2, d.user_id) = 'Y') " +
                             "AND (d.tasks_ind = 'Y' ) " +
                             "ORDER BY u.last_name, u.first_name, u.mi ";

                client = new DatabaseClient( InstanceMgr.ProcessInstance );

                using (SmartDataReader reader = new SmartDataReader( sql, client, sqlParams.ToArray() ) ) {
                    while (reader.Read()) {
                        string user_id = reader[0].GetString();
                        string last_name = reader[1].GetString();
                        string first_name = reader[2].GetString();
                        string middle_name = reader[3].GetString();
                        string name = Misc.BuildUserName(last_name, first_name, middle_name);
                        bool isScheduled = reader[4].GetIndicator();

                        // Users are never providers, get no PAQ authority, and always get Work
                        // Flow authority.
                        DelegateAuthority da = new DelegateAuthority(user_id, name, false, isScheduled, false, true);
                        outOfOfficeUsers.Add(user_id, da);
                    }
                }
            }
            catch (Exception ex) {
                AdministratorForm.DisplayError("Error while loading out of office users:\n" + ex.Message);
                return false;
            }
            finally {
                if (client != null) {
                    client.Dispose();
                }
            }
            return true;
        }

        /// <summary>
        /// Adds one centred-column cell showing either CheckedIdent or empty text, drawn with the
        /// checked style.
        /// </summary>
        private void AddCheckedSubItem(ListViewItem lvi, bool isSubItemChecked) {
            string check = (isSubItemChecked ? CheckedIdent : "");
            lvi.SubItems.Add(check, CheckedColor, NGListView.OriginalBackColor, CheckedFont);
        }

        #region Designer Code

        /// <summary>
        /// Disposes the designer container, which owns ilsImages.
        /// </summary>
        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout and wires the Click, Load and FormClosing handlers; the list sorts
        /// ascending with SortedColumn 0, the Name column.
        /// </summary>
        private void InitializeComponent() {
            this.components = new Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(DelegateNotificationForm));
            this.lvwUsers = new NGListView();
            this.chName = new ColumnHeader();
            this.chPAQ = new ColumnHeader();
            this.chWorkFlow = new ColumnHeader();
            this.chOutOfOfficeStatus = new ColumnHeader();
            this.ilsImages = new ImageList(this.components);
            this.btnClose = new Button();
            this.lblDelegateMessage = new Label();
            this.chkDontShowAgain = new CheckBox();
            this.SuspendLayout();
            //
            // lvwUsers
            //
            this.lvwUsers.AlternatingBackColor = Color.FromArgb(245, 245, 254);
            this.lvwUsers.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.lvwUsers.Columns.AddRange(new ColumnHeader[] {
                this.chName,
                this.chPAQ,
                this.chWorkFlow,
                this.chOutOfOfficeStatus});
            this.lvwUsers.FullRowSelect = true;
            this.lvwUsers.GridLines = true;
            this.lvwUsers.HideSelection = false;
            this.lvwUsers.Location = new Point(12, 30);
            this.lvwUsers.LockColumnSize = false;
            this.lvwUsers.MultiSelect = false;
            this.lvwUsers.Name = "lvwUsers";
            this.lvwUsers.OwnerDraw = true;
            this.lvwUsers.ShowColumnToolTips = true;
            this.lvwUsers.ShowGroups = false;
            this.lvwUsers.Size = new Size(613, 160);
            this.lvwUsers.SmallImageList = this.ilsImages;
            this.lvwUsers.SortedColumn = 0;
            this.lvwUsers.Sorting = SortOrder.Ascending;
            this.lvwUsers.TabIndex = 0;
            this.lvwUsers.UseCompatibleStateImageBehavior = false;
            this.lvwUsers.View = View.Details;
            //
            // chName
            //
            this.chName.Text = "Name";
            this.chName.Width = 160;
            //
            // chPAQ
            //
            this.chPAQ.Text = "PAQ";
            this.chPAQ.TextAlign = HorizontalAlignment.Center;
            this.chPAQ.Width = 66;
            //
            // chWorkFlow
            //
            this.chWorkFlow.Text = "Work Flow";
            this.chWorkFlow.TextAlign = HorizontalAlignment.Center;
            this.chWorkFlow.Width = 66;
            //
            // chOutOfOfficeStatus
            //
            this.chOutOfOfficeStatus.Text = "Status";
            this.chOutOfOfficeStatus.Width = 300;
            //
            // ilsImages
            //
            this.ilsImages.ImageStream = ((ImageListStreamer)(resources.GetObject("ilsImages.ImageStream")));
            this.ilsImages.TransparentColor = Color.Fuchsia;
            this.ilsImages.Images.SetKeyName(0, "");
            this.ilsImages.Images.SetKeyName(1, "");
            //
            // btnClose
            //
            this.btnClose.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnClose.DialogResult = DialogResult.OK;
            this.btnClose.Location = new Point(550, 199);
            this.btnClose.Name = "btnClose";
            this.btnClose.Size = new Size(75, 23);
            this.btnClose.TabIndex = 3;
            this.btnClose.Text = "Close";
            this.btnClose.UseVisualStyleBackColor = true;
            this.btnClose.Click += new EventHandler(this.btnClose_Click);
            //
            // lblDelegateMessage
            //
            this.lblDelegateMessage.AutoSize = true;
            this.lblDelegateMessage.Font = new Font("Microsoft Sans Serif", 9.75F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.lblDelegateMessage.Location = new Point(12, 9);
            this.lblDelegateMessage.Name = "lblDelegateMessage";
            this.lblDelegateMessage.Size = new Size(514, 16);
            this.lblDelegateMessage.TabIndex = 0;
            this.lblDelegateMessage.Text = "You are a delegate for the following providers / users who are currently out of the office";
            //
            // chkDontShowAgain
            //
            this.chkDontShowAgain.AutoSize = true;
            this.chkDontShowAgain.Location = new Point(12, 203);
            this.chkDontShowAgain.Name = "chkDontShowAgain";
            this.chkDontShowAgain.Size = new Size(182, 17);
            this.chkDontShowAgain.TabIndex = 2;
            this.chkDontShowAgain.Text = "Don't show delegate notifications";
            this.chkDontShowAgain.UseVisualStyleBackColor = true;
            //
            // DelegateNotificationForm
            //
            this.AcceptButton = this.btnClose;
            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.CancelButton = this.btnClose;
            this.ClientSize = new Size(637, 231);
            this.Controls.Add(this.chkDontShowAgain);
            this.Controls.Add(this.lblDelegateMessage);
            this.Controls.Add(this.btnClose);
            this.Controls.Add(this.lvwUsers);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DelegateNotificationForm";
            this.ShowInTaskbar = false;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Work Flow Manager: Delegate Notification";
            this.FormClosing += new FormClosingEventHandler(this.DelegateNotificationForm_FormClosing);
            this.Load += new EventHandler(this.DelegateNotificationForm_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion
    }

    /// <summary>
    /// Used to keep track out the work flow or paq authority for a provider or user.
    /// </summary>
    internal class DelegateAuthority {
        /// <summary>
        /// Provider or user id; also the dictionary key.
        /// </summary>
        public string id;
        public string name;
        /// <summary>
        /// Chooses the row image and which LoadSchedule method the Load handler calls.
        /// </summary>
        public bool isProvider;
        /// <summary>
        /// True when the out-of-office status comes from a schedule rather than the fixed text.
        /// </summary>
        public bool isScheduled;
        /// <summary>
        /// Combined with OR across duplicate provider rows; always false for users.
        /// </summary>
        public bool isPAQAuth;
        public bool isWorkFlowAuth;

        /// <summary>
        /// Stores the values as given; callers pass isProvider true from the provider query and
        /// false from the user query.
        /// </summary>
        public DelegateAuthority(string id, string name, bool isProvider, bool isScheduled, bool isPAQAuth, bool isWorkFlowAuth) {
            this.id = id;
            this.name = name;
            this.isProvider = isProvider;
            this.isScheduled = isScheduled;
            this.isPAQAuth = isPAQAuth;
            this.isWorkFlowAuth = isWorkFlowAuth;
        }
    }
}
