/*
 * Lets the user forward an item to a single user, task group or security group, optionally with a
 * message that becomes a note in the item's note thread. The caller sets Thread, ItemId and
 * ItemDescription, and optionally NewNote, before showing the dialog. OnLoad binds the thread to
 * the notes view and loads any existing note text into the message box. Each edit of the message
 * goes through m_RTF_TextChanged, which creates or updates a single note in that thread, and
 * RtfEventsEnabled attaches or detaches that handler. SetOKState enables Send once any recipient
 * list has a selection, and the Selected properties report the chosen recipient.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.GaldaRel.UI
{
    internal class frmForwardItem : FormBase
    {
        #region Constructors

        /// <summary>
        /// Starts with no note. One is created on the first edit of the message or supplied through
        /// NewNote.
        /// </summary>
        public frmForwardItem()
        {
            this.InitializeComponent();

            // Clears the designer's placeholder text and border, so the label stays blank until
            // ItemDescription is set.
            this.m_lblDescription.Text = string.Empty;
            this.m_lblDescription.BorderStyle = BorderStyle.None;
            // The field is forced to false so the property setter below sees a change and attaches
            // the TextChanged handler exactly once.
            m_RtfEventsEnabled = false;
            this.RtfEventsEnabled = true;
        }

        #endregion

        #region Event Handlers

        protected override void OnLoad(EventArgs e)
        {
            // The base call raises the Load event before the message box and notes view are
            // prepared.
            base.OnLoad(e);

            this.m_RTF.Text = string.Empty;
            // Thread must be assigned before the form loads, because typing adds the new note to
            // m_Thread.
            m_ocxNotes.Data = m_Thread;

            // A note supplied through NewNote has its text restored, so the user can keep editing
            // it.
            if (m_NewComment != null)
            {
                // Handlers are detached while the stored comment is loaded, so the assignment does
                // not re-enter m_RTF_TextChanged. The finally restores the previous state even if
                // loading throws.
                bool save = this.RtfEventsEnabled;
                this.RtfEventsEnabled = false;
                try
                {
                    this.m_RTF.Text = m_NewComment.Text;
                    // Places the caret after the last character, so further typing is appended to
                    // the comment.
                    this.m_RTF.SelectionStart = this.m_RTF.TextLength;
                }
                finally
                {
                    this.RtfEventsEnabled = save;
                }
            }
        }

        private void m_RTF_TextChanged(object sender, EventArgs e)
        {
            // The first keystroke creates the note and adds it to the thread once. Later edits
            // only update that same note's text. Clearing the box leaves the note in the thread
            // with empty text.
            if (m_NewComment == null)
            {
                m_NewComment = new GaldaRelObjectNote();
                m_NewComment.CreatedByFirstName = Session.CurrentUser.Person.FirstName;
                m_NewComment.CreatedByLastName = Session.CurrentUser.Person.LastName;
                m_NewComment.ObjectId = m_ItemId;
                m_Thread.Add(m_NewComment);
            }
            // The whole box text replaces the note's text on every change, so the note always
            // matches what is shown. The designer's MaxLength of 1000 limits typing.
            m_NewComment.Text = m_RTF.Text;
            // Refreshes the notes view so the history shows the message as it is typed.
            m_ocxNotes.RefreshData();
            // The message does not affect the result, but the state is also recomputed on each
            // edit.
            this.SetOKState();
        }

        private void SetOKState()
        {
            // Send needs a recipient in any of the three lists. The message may be empty.
            bool ok = false;

            // only one of these should ever have any items...
            if (m_ocxSelectUsers.Users.GetSelectedItems().Count > 0) ok = true;
            // Each check can only raise ok and never clears it, so the order of the three tests
            // does not matter.
            if (m_ocxSelectUsers.TaskGroups.GetSelectedItems().Count > 0) ok = true;
            if (m_ocxSelectUsers.SecurityGroups.GetSelectedItems().Count > 0) ok = true;

            this.m_btnOK.Enabled = ok;
        }

        private void m_ocxSelectUsers_SelectionChange(object sender, EventArgs e)
        {
            // Runs whenever the selection changes in any of the selector's lists.
            this.SetOKState();
        }


        private void m_ocxSelectUsers_SearchBoxGotFocus(object sender, EventArgs e)
        {
            // While the search box has focus, Enter must not press the Send button, whose
            // DialogResult closes the dialog.
            this.AcceptButton = null;
        }

        /// <summary>
        /// Restores Send as the form's AcceptButton, matching the designer's setting.
        /// </summary>
        private void m_ocxSelectUsers_SearchBoxLostFocus(object sender, EventArgs e)
        {
            this.AcceptButton = m_btnOK;
        }

        #endregion

        #region Public Properties

        /// <summary>
        /// Reads and writes the label text directly. It is empty until set, because the constructor
        /// clears it.
        /// </summary>
        public string ItemDescription
        {
            get { return this.m_lblDescription.Text; }
            set { this.m_lblDescription.Text = value; }
        }

        /// <summary>
        /// Copied into ObjectId only when the first note is created, so it must be set before the
        /// user types.
        /// </summary>
        public string ItemId
        {
            get { return m_ItemId; }
            set { m_ItemId = value; }
        }

        /// <summary>
        /// Returns null while no note has been supplied or typed. The setter calls
        /// m_Thread.Contains, so Thread must be assigned first.
        /// </summary>
        public GaldaRelObjectNote NewNote
        {
            get { return m_NewComment; }
            set 
            { 
                m_NewComment = value;
                
                // The note is added to the thread at most once, however often it is assigned.
                if (!m_Thread.Contains(m_NewComment))
                    m_Thread.Add(m_NewComment);
            }
        }

        /// <summary>
        /// For example, with a task group and nothing else selected, it returns that group's Id.
        /// </summary>
        public string SelectedPrincipal
        {
            // Users take priority over task groups, which take priority over security groups.
            // Returns null when nothing is selected.
            get
            {
                if (this.m_ocxSelectUsers.Users.GetSelectedItems().Count > 0) 
                    return this.m_ocxSelectUsers.Users.GetSelectedItems()[0].Id;
                else if (this.m_ocxSelectUsers.TaskGroups.GetSelectedItems().Count > 0)
                    return this.m_ocxSelectUsers.TaskGroups.GetSelectedItems()[0].Id;
                else if (this.m_ocxSelectUsers.SecurityGroups.GetSelectedItems().Count > 0)
                    return this.m_ocxSelectUsers.SecurityGroups.GetSelectedItems()[0].Id;

                return null;
            }
        }

        public string SelectedPrincipalName
        {
            // Uses the same priority as SelectedPrincipal, but returns an empty string rather than
            // null when nothing is selected.
            get
            {
                if (this.m_ocxSelectUsers.Users.GetSelectedItems().Count > 0)
                    return this.m_ocxSelectUsers.Users.GetSelectedItems()[0].Name;
                else if (this.m_ocxSelectUsers.TaskGroups.GetSelectedItems().Count > 0)
                    return this.m_ocxSelectUsers.TaskGroups.GetSelectedItems()[0].Name;
                else if (this.m_ocxSelectUsers.SecurityGroups.GetSelectedItems().Count > 0)
                    return this.m_ocxSelectUsers.SecurityGroups.GetSelectedItems()[0].Name;

                return string.Empty;
            }
        }

        /// <summary>
        /// Task groups are checked before security groups, so a selection in both reports
        /// TaskGroup.
        /// </summary>
        public GalraNo.GaldaRel.Practice.EmrPrincipalTypes SelectedPrincipalType
        {
            get
            {
                // Returns User whenever no group list has a selection, including when nothing is
                // selected at all.
                if (this.m_ocxSelectUsers.TaskGroups.GetSelectedItems().Count > 0)
                    return GalraNo.GaldaRel.Practice.EmrPrincipalTypes.TaskGroup;

                if (this.m_ocxSelectUsers.SecurityGroups.GetSelectedItems().Count > 0)
                    return GalraNo.GaldaRel.Practice.EmrPrincipalTypes.SecurityGroup;

                return GalraNo.GaldaRel.Practice.EmrPrincipalTypes.User;
            }
        }

        /// <summary>
        /// The collection that receives the new note and is handed to m_ocxNotes. It must be set
        /// before NewNote, before the dialog loads and before any typing.
        /// </summary>
        public GaldaRelObjectNoteCollection Thread
        {
            get { return m_Thread; }
            set { m_Thread = value; }
        }

        #endregion

        #region Private Properties

        /// <summary>
        /// Reports whether m_RTF_TextChanged is attached to m_RTF.TextChanged. OnLoad turns it off
        /// while it loads stored text.
        /// </summary>
        private bool RtfEventsEnabled
        {
            get { return m_RtfEventsEnabled; }
            set
            {
                // Acting only on a real change keeps the handler from being attached twice, which
                // would run m_RTF_TextChanged twice per edit.
                if (value != m_RtfEventsEnabled)
                {
                    // Removing through a new delegate works because delegates with the same target
                    // and method compare equal.
                    if (value)
                        this.m_RTF.TextChanged += new EventHandler(m_RTF_TextChanged);
                    else
                        this.m_RTF.TextChanged -= new EventHandler(m_RTF_TextChanged);

                    m_RtfEventsEnabled = value;
                }
            }
        }

        #endregion

        #region Private Data

        /// <summary>
        /// Id of the forwarded item, stamped on the note's ObjectId when the note is created.
        /// </summary>
        private string m_ItemId;
        /// <summary>
        /// Null until Thread is set. Both m_RTF_TextChanged and the NewNote setter add to it.
        /// </summary>
        private GaldaRelObjectNoteCollection m_Thread;
        /// <summary>
        /// The single note this dialog creates or edits, null until one is typed or assigned.
        /// </summary>
        private GaldaRelObjectNote m_NewComment;
        /// <summary>
        /// Mirrors whether the TextChanged handler is attached. Only the constructor and the
        /// RtfEventsEnabled setter write it.
        /// </summary>
        private Boolean m_RtfEventsEnabled;

        #endregion

        #region Designer

        private System.ComponentModel.IContainer components;
        private ocxSelectUsers m_ocxSelectUsers;
        private System.Windows.Forms.Label m_lblForwardTo;
        private System.Windows.Forms.Label m_lblWithComment;
        private System.Windows.Forms.RichTextBox m_RTF;
        private System.Windows.Forms.Button m_btnCancel;
        private System.Windows.Forms.Button m_btnOK;
        private System.Windows.Forms.Label m_lblForward;
        private System.Windows.Forms.Label m_lblDescription;
        private System.Windows.Forms.Label m_lblHistoryCap;
        private ocxNotes m_ocxNotes;

        /// <summary>
        /// Disposes the designer's component container when there is one, then lets the base form
        /// release the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Send starts disabled, carries DialogResult.OK and is the AcceptButton, so Enter closes
        /// the dialog with OK only once a recipient is chosen. Cancel carries DialogResult.Cancel
        /// and is the CancelButton.
        /// </summary>
        private void InitializeComponent()
        {
            this.m_ocxSelectUsers = new ocxSelectUsers();
            this.m_lblForwardTo = new System.Windows.Forms.Label();
            this.m_lblWithComment = new System.Windows.Forms.Label();
            this.m_RTF = new System.Windows.Forms.RichTextBox();
            this.m_btnCancel = new System.Windows.Forms.Button();
            this.m_btnOK = new System.Windows.Forms.Button();
            this.m_lblForward = new System.Windows.Forms.Label();
            this.m_lblDescription = new System.Windows.Forms.Label();
            this.m_lblHistoryCap = new System.Windows.Forms.Label();
            this.m_ocxNotes = new ocxNotes();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxNotes)).BeginInit();
            this.SuspendLayout();
            // 
            // m_ocxSelectUsers
            // 
            this.m_ocxSelectUsers.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_ocxSelectUsers.HighlightSelections = true;
            this.m_ocxSelectUsers.LimitToCurrentPractice = false;
            this.m_ocxSelectUsers.Location = new System.Drawing.Point(70, 52);
            this.m_ocxSelectUsers.Multiselect = false;
            this.m_ocxSelectUsers.Name = "m_ocxSelectUsers";
            this.m_ocxSelectUsers.Redraw = true;
            this.m_ocxSelectUsers.SecurityGroupsExpanded = true;
            this.m_ocxSelectUsers.ShowSecurityGroups = true;
            this.m_ocxSelectUsers.ShowSummaryPane = false;
            this.m_ocxSelectUsers.ShowTaskGroups = true;
            this.m_ocxSelectUsers.ShowUsers = true;
            this.m_ocxSelectUsers.Size = new System.Drawing.Size(320, 200);
            this.m_ocxSelectUsers.TabIndex = 0;
            this.m_ocxSelectUsers.TaskGroupsExpanded = true;
            this.m_ocxSelectUsers.UsersExpanded = true;
            this.m_ocxSelectUsers.SelectionChange += new System.EventHandler(this.m_ocxSelectUsers_SelectionChange);
            this.m_ocxSelectUsers.SearchBoxGotFocus += new System.EventHandler(this.m_ocxSelectUsers_SearchBoxGotFocus);
            this.m_ocxSelectUsers.SearchBoxLostFocus += new System.EventHandler(this.m_ocxSelectUsers_SearchBoxLostFocus);
            // 
            // m_lblForwardTo
            // 
            this.m_lblForwardTo.AutoSize = true;
            this.m_lblForwardTo.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblForwardTo.Location = new System.Drawing.Point(7, 60);
            this.m_lblForwardTo.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblForwardTo.Name = "m_lblForwardTo";
            this.m_lblForwardTo.Size = new System.Drawing.Size(23, 15);
            this.m_lblForwardTo.TabIndex = 1;
            this.m_lblForwardTo.Text = "To:";
            // 
            // m_lblWithComment
            // 
            this.m_lblWithComment.AutoSize = true;
            this.m_lblWithComment.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblWithComment.Location = new System.Drawing.Point(7, 258);
            this.m_lblWithComment.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblWithComment.Name = "m_lblWithComment";
            this.m_lblWithComment.Size = new System.Drawing.Size(62, 15);
            this.m_lblWithComment.TabIndex = 2;
            this.m_lblWithComment.Text = "Message:";
            // 
            // m_RTF
            // 
            this.m_RTF.AcceptsTab = true;
            this.m_RTF.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_RTF.Font = new System.Drawing.Font("Arial", 7.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_RTF.Location = new System.Drawing.Point(70, 258);
            this.m_RTF.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.m_RTF.MaxLength = 1000;
            this.m_RTF.Name = "m_RTF";
            this.m_RTF.Size = new System.Drawing.Size(321, 54);
            this.m_RTF.TabIndex = 1;
            this.m_RTF.Text = "";
            // 
            // m_btnCancel
            // 
            this.m_btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.m_btnCancel.Location = new System.Drawing.Point(316, 457);
            this.m_btnCancel.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.m_btnCancel.Name = "m_btnCancel";
            this.m_btnCancel.Size = new System.Drawing.Size(75, 28);
            this.m_btnCancel.TabIndex = 4;
            this.m_btnCancel.Text = "Cancel";
            this.m_btnCancel.UseVisualStyleBackColor = true;
            // 
            // m_btnOK
            // 
            this.m_btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.m_btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.m_btnOK.Enabled = false;
            this.m_btnOK.Location = new System.Drawing.Point(236, 457);
            this.m_btnOK.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.m_btnOK.Name = "m_btnOK";
            this.m_btnOK.Size = new System.Drawing.Size(75, 28);
            this.m_btnOK.TabIndex = 3;
            this.m_btnOK.Text = "Send";
            this.m_btnOK.UseVisualStyleBackColor = true;
            // 
            // m_lblForward
            // 
            this.m_lblForward.AutoSize = true;
            this.m_lblForward.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblForward.Location = new System.Drawing.Point(7, 7);
            this.m_lblForward.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblForward.Name = "m_lblForward";
            this.m_lblForward.Size = new System.Drawing.Size(57, 15);
            this.m_lblForward.TabIndex = 6;
            this.m_lblForward.Text = "Forward:";
            // 
            // m_lblDescription
            // 
            this.m_lblDescription.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_lblDescription.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblDescription.Location = new System.Drawing.Point(70, 7);
            this.m_lblDescription.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblDescription.Name = "m_lblDescription";
            this.m_lblDescription.Size = new System.Drawing.Size(320, 41);
            this.m_lblDescription.TabIndex = 7;
            this.m_lblDescription.Text = "Short description of the item being forwarded.";
            // 
            // m_lblHistoryCap
            // 
            this.m_lblHistoryCap.AutoSize = true;
            this.m_lblHistoryCap.Font = new System.Drawing.Font("Arial", 9F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.m_lblHistoryCap.Location = new System.Drawing.Point(7, 317);
            this.m_lblHistoryCap.Margin = new System.Windows.Forms.Padding(2, 0, 2, 0);
            this.m_lblHistoryCap.Name = "m_lblHistoryCap";
            this.m_lblHistoryCap.Size = new System.Drawing.Size(50, 15);
            this.m_lblHistoryCap.TabIndex = 9;
            this.m_lblHistoryCap.Text = "History:";
            // 
            // m_ocxNotes
            // 
            this.m_ocxNotes.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.m_ocxNotes.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.m_ocxNotes.HTMLBackColor = null;
            this.m_ocxNotes.Location = new System.Drawing.Point(70, 317);
            this.m_ocxNotes.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.m_ocxNotes.Name = "m_ocxNotes";
            this.m_ocxNotes.Size = new System.Drawing.Size(321, 132);
            this.m_ocxNotes.TabIndex = 2;
            // 
            // frmForwardItem
            // 
            this.AcceptButton = this.m_btnOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.m_btnCancel;
            this.ClientSize = new System.Drawing.Size(393, 490);
            this.Controls.Add(this.m_ocxNotes);
            this.Controls.Add(this.m_lblHistoryCap);
            this.Controls.Add(this.m_lblDescription);
            this.Controls.Add(this.m_lblForward);
            this.Controls.Add(this.m_btnOK);
            this.Controls.Add(this.m_btnCancel);
            this.Controls.Add(this.m_RTF);
            this.Controls.Add(this.m_lblWithComment);
            this.Controls.Add(this.m_lblForwardTo);
            this.Controls.Add(this.m_ocxSelectUsers);
            this.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            this.MinimumSize = new System.Drawing.Size(342, 438);
            this.Name = "frmForwardItem";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Forward Item";
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxSelectUsers)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.m_ocxNotes)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        #endregion

    }
} /* namespace */
