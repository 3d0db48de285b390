/*
 * Shows a list of notification templates filtered by a type combo and a search box, and edits the
 * selected one on four tabs (properties, HTML, plain text and text message). The form only raises
 * presenter events and exposes write-only properties; whoever subscribes, such as the model built
 * in the constructor with this form passed in, does the work and pushes results back through
 * setters like TemplateList, SelectedTemplate and CurrentStatus. Editor changes, name and comment
 * edits, search text, type changes and the toolbar, menu and context commands each become one
 * event that carries the selected list entries' Tag objects. Before save, add and copy, all three
 * editor texts are raised again so subscribers see the latest content. Closing by the user asks
 * about unsaved work, based on the status text last set.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Models;
using GalraNo.GaldaRel.UI.Properties;

namespace GalraNo.GaldaRel.UI
{
    internal partial class frmCustomNotificationTemplate : FormBase, IPresenterCustomNotificationTemplate, IPresenterMessage
    {
        /// <summary>
        /// Model that receives this form as its presenter; it is created once in the constructor
        /// and kept for the form's lifetime.
        /// </summary>
        private ModelCustomNotificationTemplate m_templateModel = null;
        /// <summary>
        /// Backing field for Dirty; it is only written through CurrentStatus, so it mirrors the
        /// last status text rather than tracking edits directly.
        /// </summary>
        private bool m_Dirty;
        /// <summary>
        /// Read by the closing handler after SaveTemplate returns to decide whether the close goes
        /// ahead; it is cleared just before saving.
        /// </summary>
        private bool m_CloseForm;

        /// <summary>
        /// True while the last status text was anything other than "READY"; the closing handler
        /// uses it to decide whether to warn.
        /// </summary>
        private bool Dirty
        {
            get { return m_Dirty; }
            set
            {
                m_Dirty = value;
            }

        }

        public frmCustomNotificationTemplate()
        {
            // This call is required by the Windows Form Designer.
            InitializeComponent();

            // The editor tabs stay disabled until a list entry is selected.
            tabwebtext.Enabled = false;

            // Session values are copied into a fresh holder and passed by ref to the model.
            GaldaRelSessionGlobals vmParams = new GaldaRelSessionGlobals();
            vmParams.CurrentPractice = Session.CurrentPractice;
            vmParams.CurrentUser = Session.CurrentUser;

            // The model is built before SetupView wires the control events, so nothing it sets on
            // the form during construction reaches the form's own event handlers.
            m_templateModel = new ModelCustomNotificationTemplate(this, ref vmParams);

            // Besides wiring controls, this subscribes empty handlers to the form's own events, so
            // every null check on those events passes even when nothing else has subscribed;
            // OnTemplateDeleted gets no such handler, so deleting depends on an outside
            // subscriber.
            SetupView();
        }

        private void SetupView()
        {
            // Setup the control events.
            m_btnNew.Click += new EventHandler(AddTemplate_Command);
            // Prompts about unsaved changes when the user closes the form.
            FormClosing += new FormClosingEventHandler(frmCustomNotificationTemplate_FormClosing);
            lstTemplate.SelectedIndexChanged += new EventHandler(lstTemplate_SelectedIndexChanged);
            m_btnSave.Click += new EventHandler(SaveTemplate_Command);

            // The three editors share one update path; each handler raises OnTemplateTextUpdated
            // with its own EmailTemplateType.
            emailTemplateHtmlEditor_HTML.onHTMLUpdated += new evtHTMLUpdated(emailTemplateHtmlEditor_HTML_onHTMLUpdated);
            emailTemplateHtmlEditor_PlainText.onHTMLUpdated += new evtHTMLUpdated(emailTemplateHtmlEditor_PlainText_onHTMLUpdated);

            emailTemplateHtmlEditor_TextMessage.onHTMLUpdated +=new evtHTMLUpdated(emailTemplateHtmlEditor_TextMessage_onHTMLUpdated);

            m_btnDelete.Click += new EventHandler(m_btnDelete_Click);
            contextDelete.Click += new EventHandler(contextDelete_Click);
            m_mnuDelete.Click += new EventHandler(m_mnuDelete_Click);

            m_btnCopy.Click += new EventHandler(m_btnCopy_Click);
            contextCopy.Click += new EventHandler(contextCopy_Click);
            m_mnuCopy.Click += new EventHandler(m_mnuCopy_Click);

            contextSaveAsTemplate.Click += new EventHandler(contextSaveAsTemplate_Click);

            // Clicking the main part of the split button adds a blank template; its drop-down
            // holds the "from template" items built in TemplateTemplateList.
            m_btnNew2.ButtonClick += new EventHandler(m_btnNew2_ButtonClick);

            txtSearch.TextChanged += new EventHandler(txtSearch_TextChanged);
            lstTemplate.MouseUp += new MouseEventHandler(lstTemplate_MouseUp);
            txtNotificationName.TextChanged += new EventHandler(txtNotificationName_TextChanged);
            txtComments.TextChanged += new EventHandler(txtComments_TextChanged);
            gboxTitle.Text = "No Template is selected";
            // The context menu is attached to the list, so right-clicks on it open
            // contextMenuTemplate and run its Opening handler.
            lstTemplate.ContextMenuStrip = contextMenuTemplate;

            cmbType.SelectedValueChanged += new EventHandler(cmbType_SelectedValueChanged);

            OnTemplateSaved += new EventOnTemplateSaved(frmCustomNotificationTemplate_OnTemplateSaved);
            OnTemplateAdded += new EventOnTemplateAction(frmCustomNotificationTemplate_OnTemplateAdded);
            OnTemplateAddedFromTemplate += new EventOnTemplateAction(frmCustomNotificationTemplate_OnTemplateAddedFromTemplate);
            OnTemplateCopied += new EventOnTemplateAction(frmCustomNotificationTemplate_OnTemplateCopied);
            OnMarkAsTemplate += new EventOnMarkAsTemplateAction(frmCustomNotificationTemplate_OnMarkAsTemplate);

            OnTemplateSearch += new EventOnTemplateSearch(frmCustomNotificationTemplate_OnTemplateSearch);
            OnTemplateSelectedIndexChanged += new EventOnTemplateSelectedIndexChanged(frmCustomNotificationTemplate_OnTemplateSelectedIndexChanged);
            OnTemplateTextUpdated += new EventOnTemplateTextUpdated(frmCustomNotificationTemplate_OnTemplateTextUpdated);

            OnTemplateCommentUpdated += new EventOnMarkAsTemplateAction(frmCustomNotificationTemplate_OnTemplateCommentUpdated);
            OnTemplateNameUpdated += new EventOnMarkAsTemplateAction(frmCustomNotificationTemplate_OnTemplateNameUpdated);

            OnEventOnTypeChanged += new EventOnTypeChanged(frmCustomNotificationTemplate_OnEventOnTypeChanged);
        }

        private void cmbType_SelectedValueChanged(object sender, EventArgs e)
        {
            if (OnEventOnTypeChanged != null)
            {
                // The combo index is cast straight to the enum, so the order of the values passed
                // to DropDownType must match their numeric values; with the first entry selected,
                // index 0 becomes the enum's zero value.
                OnEventOnTypeChanged((CustomNotificationType)cmbType.SelectedIndex);
            }
            // A type change leaves no template selected for editing, so the tabs are disabled and
            // the title shows a prompt: index 0 asks for a notification, any other index for a
            // template.
            tabwebtext.Enabled = false;
            gboxTitle.Text = cmbType.SelectedIndex == 0 ? "Please select a notification" : "Please select a template";
        }

        private void txtComments_TextChanged(object sender, EventArgs e)
        {
            if (OnTemplateCommentUpdated != null)
            {
                // With several entries selected, SelectedItem is the first of them, so only that
                // entry's comment is reported.
                ListViewItem selectedObject = (ListViewItem)lstTemplate.SelectedItem;
                if (selectedObject != null)
                {
                    // Only a real difference is raised; when SelectedTemplate writes the stored
                    // comment into the box, the text equals the entry's Comments and no update
                    // event follows.
                    if ((string.Compare((selectedObject.Tag as ICustomNotificationTemplate).Comments, txtComments.Text) != 0))
                    {
                        OnTemplateCommentUpdated((selectedObject.Tag as ICustomNotificationTemplate), txtComments.Text);
                    }
                }
            }
        }

        private void txtNotificationName_TextChanged(object sender, EventArgs e)
        {
            if (OnTemplateNameUpdated != null)
            {
                ListViewItem selectedObject = (ListViewItem)lstTemplate.SelectedItem;
                if (selectedObject != null)
                {
                    // Same guard as for comments: writing the stored name back into the box raises
                    // nothing.
                    if (string.Compare((selectedObject.Tag as ICustomNotificationTemplate).Name, txtNotificationName.Text) != 0)
                    {
                        OnTemplateNameUpdated((selectedObject.Tag as ICustomNotificationTemplate), txtNotificationName.Text);
                    }
                }
            }


        }

        /// <summary>
        /// The innerHTML argument is ignored; the text is re-read from the editor's HTMLText.
        /// </summary>
        private void emailTemplateHtmlEditor_HTML_onHTMLUpdated(string innerHTML)
        {
            if (OnTemplateTextUpdated != null)
            {
                ListViewItem selectedObject = (ListViewItem)lstTemplate.SelectedItem;
                if (selectedObject != null)
                {
                    OnTemplateTextUpdated(selectedObject.Tag as ICustomNotificationTemplate, EmailTemplateType.HTML, emailTemplateHtmlEditor_HTML.HTMLText);
                }
            }
        }
        
        private void emailTemplateHtmlEditor_PlainText_onHTMLUpdated(string innerHTML)
        {
            if (OnTemplateTextUpdated != null)
            {
                ListViewItem selectedObject = (ListViewItem)lstTemplate.SelectedItem;
                if (selectedObject != null)
                {
                    OnTemplateTextUpdated(selectedObject.Tag as ICustomNotificationTemplate, EmailTemplateType.PlainText, emailTemplateHtmlEditor_PlainText.HTMLText);
                }
            }
        }

        private void emailTemplateHtmlEditor_TextMessage_onHTMLUpdated(string innerHTML)
        {
            if (OnTemplateTextUpdated != null)
            {
                ListViewItem selectedObject = (ListViewItem)lstTemplate.SelectedItem;
                if (selectedObject != null)
                {
                    OnTemplateTextUpdated(selectedObject.Tag as ICustomNotificationTemplate, EmailTemplateType.TextMessage, emailTemplateHtmlEditor_TextMessage.HTMLText);
                }
            }
        }

        /// <summary>
        /// Raises all three editor texts for the selected entry, one event per EmailTemplateType,
        /// so edits the editors have not yet reported reach subscribers before a save, add or copy.
        /// </summary>
        private void updateNotificationText()
        {
            if (OnTemplateTextUpdated != null)
            {
                ListViewItem selectedObject = (ListViewItem)lstTemplate.SelectedItem;
                if (selectedObject != null)
                {
                    OnTemplateTextUpdated(selectedObject.Tag as ICustomNotificationTemplate, EmailTemplateType.HTML, emailTemplateHtmlEditor_HTML.HTMLText);
                    OnTemplateTextUpdated(selectedObject.Tag as ICustomNotificationTemplate, EmailTemplateType.PlainText, emailTemplateHtmlEditor_PlainText.HTMLText);
                    OnTemplateTextUpdated(selectedObject.Tag as ICustomNotificationTemplate, EmailTemplateType.TextMessage, emailTemplateHtmlEditor_TextMessage.HTMLText);
                }
            }
        }
        #region IPresenter Events

        protected void frmCustomNotificationTemplate_OnTemplateSearch(string text)
        {
        }
        protected void frmCustomNotificationTemplate_OnTemplateSelectedIndexChanged(ICustomNotificationTemplate template)
        {

        }
        private void frmCustomNotificationTemplate_OnTemplateAddedFromTemplate(ICustomNotificationTemplate[] template)
        {            
            
        }

        protected void frmCustomNotificationTemplate_OnTemplateTextUpdated(ICustomNotificationTemplate template, EmailTemplateType type, string text)
        {

        }
        private void frmCustomNotificationTemplate_OnTemplateNameUpdated(ICustomNotificationTemplate template, string name)
        {
        }
        private void frmCustomNotificationTemplate_OnTemplateCommentUpdated(ICustomNotificationTemplate template, string name)
        {
        }

        private void frmCustomNotificationTemplate_OnEventOnTypeChanged(CustomNotificationType type)
        {

        }
        #endregion

        /// <summary>
        /// Handles the hidden m_btnNew; the visible split button reaches the same AddTemplate.
        /// </summary>
        protected void AddTemplate_Command(object sender, EventArgs e)
        {
            AddTemplate();
        }
        protected void SaveTemplate_Command(object sender, EventArgs e)
        {
            SaveTemplate();
        }
        private void SaveTemplate()
        {
            // Editor text is flushed first so the save subscriber works with the current content.
            updateNotificationText();
            if (OnTemplateSaved != null)
            {
                OnTemplateSaved();
            }
        }
        private void AddTemplate()
        {
            updateNotificationText();
            if (OnTemplateAdded != null)
            {
                // A null argument marks a new blank template, as opposed to
                // OnTemplateAddedFromTemplate, which carries the source template.
                OnTemplateAdded(null);
            }
        }

        #region Event Handlers
        private void lstTemplate_MouseUp(object sender, EventArgs e)
        {
            // Editing and copying need exactly one selected entry; for example, Ctrl-clicking a
            // second entry gives a count of 2, which disables the tabs and all three copy
            // commands.
            bool enable2 = lstTemplate.SelectedItems.Count == 1 ? true : false;
            tabwebtext.Enabled = enable2;
            m_mnuCopy.Enabled = m_btnCopy.Enabled = contextCopy.Enabled = enable2;
        }

        private void m_btnNew2_DropDownOpening(object sender, EventArgs e)
        {
        }

        private void mnuFromTemplate_Click(object sender, EventArgs e)
        {
            // The Tag was set to the CustomNotificationTemplate when the menu item was built in
            // TemplateTemplateList.
            ToolStripMenuItem item = (ToolStripMenuItem)sender;
            CustomNotificationTemplate sender2 = (CustomNotificationTemplate)item.Tag;
            if (OnTemplateAddedFromTemplate != null)
            {
                List<ICustomNotificationTemplate> icnt = new List<ICustomNotificationTemplate>();
                // The single source template is wrapped in a one-element array to match the
                // EventOnTemplateAction signature.
                icnt.Add(sender2);
                OnTemplateAddedFromTemplate(icnt.ToArray());
            }
        }
        private void txtSearch_TextChanged(object sender, EventArgs e)
        {
            if (OnTemplateSearch != null)
            {
                // Layout is suspended so the subscriber can refill the list without a relayout per
                // entry.
                this.SuspendLayout();
                OnTemplateSearch(txtSearch.Text);
                // After a search the earlier selection may be gone, so editing is disabled and the
                // title goes back to the prompt for the current type.
                tabwebtext.Enabled = false;
                gboxTitle.Text = cmbType.SelectedIndex == 0 ? "Please select a notification" : "Please select a template";
                this.ResumeLayout();
            }
        }
        private void contextSaveAsTemplate_Click(object sender, EventArgs e)
        {
            SetTemplateAsTemplate();
        }
        private void m_btnNew2_ButtonClick(object sender, EventArgs e)
        {
            AddTemplate();
        }
        #endregion
        private void m_btnCopy_Click(object sender, EventArgs e)
        {
            CopyTemplate();
        }
        private void contextCopy_Click(object sender, EventArgs e)
        {
            CopyTemplate();
        }
        private void m_mnuCopy_Click(object sender, EventArgs e)
        {
            CopyTemplate();
        }
        private void m_btnDelete_Click(object sender, EventArgs e)
        {
            DeleteTemplate();
        }
        private void contextDelete_Click(object sender, EventArgs e)
        {
            DeleteTemplate();
        }
        private void m_mnuDelete_Click(object sender, EventArgs e)
        {
            DeleteTemplate();
        }
        private void DeleteTemplate()
        {
            // Every selected entry is collected, so a multi-selection deletes all of them in one
            // event.
            if (OnTemplateDeleted != null)
            {
                List<ICustomNotificationTemplate> icnt = new List<ICustomNotificationTemplate>();
                foreach (ListViewItem li in lstTemplate.SelectedItems)
                {
                    icnt.Add((ICustomNotificationTemplate)li.Tag);
                }
                OnTemplateDeleted(icnt.ToArray());
            }
        }
        private void CopyTemplate()
        {
            // Editor text is flushed before copying so the copies carry the latest content.
            updateNotificationText();

            if (OnTemplateCopied != null)
            {
                List<ICustomNotificationTemplate> icnt = new List<ICustomNotificationTemplate>();
                foreach (ListViewItem li in lstTemplate.SelectedItems)
                {
                    icnt.Add((ICustomNotificationTemplate)li.Tag);
                }
                OnTemplateCopied(icnt.ToArray());
            }
        }

        private void SetTemplateAsTemplate()
        {
            if (OnMarkAsTemplate != null)
            {
                // Stays empty if the dialog is cancelled or returns only whitespace, and the event
                // is still raised with that empty name.
                string templateName = string.Empty;
                using (frmCreateNewItem f = new frmCreateNewItem("New Template", "Name:", this.Icon))
                {
                    // The name dialog is shown before the selection is checked, so with zero or
                    // several entries selected the user is still asked for a name before nothing
                    // happens.
                    WinFormsUtility.ShowFormModal(f);
                    string returnedValue = f.ReturnedValue.Trim();
                    if (f.CancelFlag == false && !(String.IsNullOrEmpty(returnedValue)))
                    {
                        templateName = returnedValue;
                    }
                }

                // Unless exactly one entry is selected nothing is marked. The single selected entry
                // is the one passed on.
                if (lstTemplate.SelectedItems.Count != 1)
                {
                    return;
                }

                List<ICustomNotificationTemplate> icnt = new List<ICustomNotificationTemplate>();
                foreach (ListViewItem li in lstTemplate.SelectedItems)
                {
                    icnt.Add((ICustomNotificationTemplate)li.Tag);
                }
                // Only the single selected entry and the chosen name are passed on.
                OnMarkAsTemplate((lstTemplate.SelectedItem as ListViewItem).Tag as ICustomNotificationTemplate, templateName);
            }
        }
        private void lstTemplate_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (OnTemplateSelectedIndexChanged != null)
            {
                if (lstTemplate.SelectedItem != null)
                {
                    // Selecting an entry enables editing, raises the selection event so a
                    // subscriber can fill the editors, and shows the entry's name as the group
                    // title.
                    tabwebtext.Enabled = true;
                    ListViewItem li = (ListViewItem)lstTemplate.SelectedItem;
                    OnTemplateSelectedIndexChanged(li.Tag as ICustomNotificationTemplate);
                    gboxTitle.Text = (li.Tag as ICustomNotificationTemplate).Name;
                }
                else
                {
                    // When the selection is cleared the title returns to the type prompt, but the
                    // tabs keep their enabled state.
                    gboxTitle.Text = cmbType.SelectedIndex == 0 ? "Please select a notification" : "Please select a template";
                }
            }
        }

        private void frmCustomNotificationTemplate_FormClosing(object sender, FormClosingEventArgs e)
        {
            // Only closes started by the user, the MDI parent or the owner form ask about unsaved
            // changes; other reasons close without a prompt.
            switch (e.CloseReason)
            {
                case CloseReason.MdiFormClosing:
                case CloseReason.UserClosing:
                case CloseReason.FormOwnerClosing:
                    if (Dirty)
                    {
                        UnsavedChangesOptions unsavedChangesResult = WarnClosingWhileDirty();
                        switch (unsavedChangesResult)
                        {
                            case UnsavedChangesOptions.SaveAndClose:

                                // Cleared before saving so a value left from an earlier attempt
                                // cannot let the form close; the close proceeds only if it is true
                                // once SaveTemplate returns.
                                m_CloseForm = false;
                                SaveTemplate();
                                if (m_CloseForm)
                                {
                                    e.Cancel = false;
                                }
                                else
                                {
                                    e.Cancel = true;
                                }

                                break;

                            case UnsavedChangesOptions.DiscardChangesAndClose:
                                e.Cancel = false;
                                break;
                            case UnsavedChangesOptions.RemainOpen:
                                e.Cancel = true;
                                return;
                            // Any other choice returns and leaves e.Cancel as it was.
                            default:
                                return;
                        }
                    }
                    break;
            }

        }

        #region IPresenter Event Definitions
        /// <summary>
        /// Presenter events; each is raised by one of the UI handlers above and carries the
        /// selected entry's Tag object or the edited text.
        /// </summary>
        public event EventOnTemplateSelectedIndexChanged OnTemplateSelectedIndexChanged;
        public event EventOnTemplateTypeSelectedIndexChanged OnTemplateTypeSelectedIndexChanged;
        public event EventOnTemplateSaved OnTemplateSaved;
        public event EventOnTemplateAction OnTemplateAdded;
        public event EventOnTemplateAction OnTemplateAddedFromTemplate;
        public event EventOnTemplateAction OnTemplateDeleted;
        public event EventOnTemplateAction OnTemplateCopied;
        public event EventOnMarkAsTemplateAction OnMarkAsTemplate;
        public event EventOnTemplateTextUpdated OnTemplateTextUpdated;

        public event EventOnTemplateSearch OnTemplateSearch;

        public event EventOnMarkAsTemplateAction OnTemplateNameUpdated;
        public event EventOnMarkAsTemplateAction OnTemplateCommentUpdated;

        public event EventOnTypeChanged OnEventOnTypeChanged;
        #endregion

        #region IPresenter Events.
        protected void frmCustomNotificationTemplate_OnTemplateSaved()
        {

        }
        
        protected void frmCustomNotificationTemplate_OnTemplateAdded(ICustomNotificationTemplate[] template)
        {
        }

        protected void frmCustomNotificationTemplate_OnTemplateCopied(ICustomNotificationTemplate[] template)
        {
        }

        protected void frmCustomNotificationTemplate_OnMarkAsTemplate(ICustomNotificationTemplate template, string name)
        {
        }
        #endregion IPresenter Events.

        #region IPresenter Members
        /// <summary>
        /// These three setters assign the tab pages' Name, not their visible Text.
        /// </summary>
        public string LabelHTMLTemplate { set { tabHtml.Name = value; } }
        public string LabelPlaintextTemplate { set { tabPlainText.Name = value; } }
        public string LabelTextMessageTemplate { set { tabTextMessage.Name = value; } }
        /// <summary>
        /// Default texts go to each editor's DefaultText; the actual content is set through the
        /// Text...Template setters below.
        /// </summary>
        public string DefaultTextHTML { set { emailTemplateHtmlEditor_HTML.DefaultText = value; } }
        public string DefaultTextPlainText { set { emailTemplateHtmlEditor_PlainText.DefaultText = value; } }
        public string DefaultTextTextMessage { set { emailTemplateHtmlEditor_TextMessage.DefaultText = value; } }
        
        public string TextHTMLTemplate { set { emailTemplateHtmlEditor_HTML.HTMLText = value; } }
        public string TextPlainTextTemplate { set { emailTemplateHtmlEditor_PlainText.HTMLText = value; } }
        public string TextTextMessageTemplate { set { emailTemplateHtmlEditor_TextMessage.HTMLText = value; } }

        /// <summary>
        /// Rebuilds the "new from template" items on both the toolbar split button and the Actions
        /// &gt; New menu.
        /// </summary>
        public ICustomNotificationTemplate[] TemplateTemplateList
        {
            set
            {
                // Both drop-downs are cleared first, so repeated sets replace the items instead of
                // adding to them; a null list or type index 1 leaves them empty.
                m_btnNew2.DropDownItems.Clear();
                m_mnuNew.DropDownItems.Clear();
                if (value == null)
                {
                    return;
                }
                if (cmbType.SelectedIndex == 1)
                {
                    return;
                }
                // Every element must be a CustomNotificationTemplate, since the foreach cast
                // throws for any other implementation.
                foreach (CustomNotificationTemplate T in value)
                {
                    // Toolbar new from template
                    ToolStripMenuItem mnuFromTemplate = new ToolStripMenuItem();
                    mnuFromTemplate.Name = string.Format("mnuFromTemplate{0}", T.Name);
                    mnuFromTemplate.Text = T.Name;
                    mnuFromTemplate.Tag = T;
                    mnuFromTemplate.Image = Resources.imgUser_16x16;
                    mnuFromTemplate.ImageTransparentColor = Color.Magenta;
                    mnuFromTemplate.Click += new EventHandler(mnuFromTemplate_Click);
                    // Items whose type is Template are shown with a check mark.
                    if (T.NotificationTemplateType == CustomNotificationType.Template)
                    {
                        mnuFromTemplate.Checked = true;
                    }
                    // Each item is inserted at position 0, so the menu shows the array in reverse
                    // order: [A, B, C] appears as C, B, A.
                    m_btnNew2.DropDownItems.Insert(0, mnuFromTemplate);
                   
                    // File New..From Template
                    ToolStripMenuItem mnu2FromTemplate = new ToolStripMenuItem();
                    // The "1" after mnuFromTemplate keeps these names apart from the toolbar items
                    // built from the same template.
                    mnu2FromTemplate.Name = string.Format("mnuFromTemplate1{0}", T.Name);
                    mnu2FromTemplate.Text = T.Name;
                    mnu2FromTemplate.Tag = T;
                    mnu2FromTemplate.Image = Resources.imgUser_16x16;
                    mnu2FromTemplate.ImageTransparentColor = Color.Magenta;
                    mnu2FromTemplate.Click += new EventHandler(mnuFromTemplate_Click);
                    if (T.NotificationTemplateType == CustomNotificationType.Template)
                    {
                        mnu2FromTemplate.Checked = true;
                    }
                    m_mnuNew.DropDownItems.Insert(0, mnu2FromTemplate);
                }
            }
        }

        /// <summary>
        /// Replaces the whole list; each template goes in a ListViewItem with its Tag set, and
        /// every handler reads that Tag.
        /// </summary>
        public ICustomNotificationTemplate[] TemplateList
        {
            set
            {
                lstTemplate.Items.Clear();
                if (value != null)
                {
                    ListViewItem li;
                    CustomNotificationTemplate cnt;
                    foreach (var T in value)
                    {
                        cnt = (CustomNotificationTemplate)T;
                        li = new ListViewItem();
                        // DisplayMember "Name" makes the list show the ListViewItem's Name, which
                        // is set to the template's name.
                        li.Name = cnt.Name;
                        li.Tag = cnt;
                        lstTemplate.Items.Add(li);
                    }
                    lstTemplate.DisplayMember = "Name";
                }
            }
        }
        /// <summary>
        /// Selects the list entry whose template has the same Id as value and fills the properties
        /// tab from value; a null value changes nothing.
        /// </summary>
        public ICustomNotificationTemplate SelectedTemplate
        {
            set
            {
                
                if (value != null)
                {
                    ICustomNotificationTemplate existingItem;
                    foreach (ListViewItem item in lstTemplate.Items)
                    {
                        existingItem = (ICustomNotificationTemplate)item.Tag;
                        // Matching is by Id, not by reference, so a fresh object from the model
                        // still finds its entry.
                        if (existingItem.Id == value.Id)
                        {
                            // Setting the selection runs lstTemplate_SelectedIndexChanged, which
                            // raises OnTemplateSelectedIndexChanged again when the selection
                            // changes.
                            lstTemplate.SelectedItem = item;
                            m_btnDelete.Enabled = m_mnuDelete.Enabled = true;
                            m_btnCopy.Enabled = m_mnuCopy.Enabled = true;
                            break;
                        }
                    }
                    // Name and comments are written even when no entry matched; when one did, the
                    // TextChanged guards compare against that entry and raise nothing if its
                    // values are the same.
                    txtNotificationName.Text = value.Name;
                    txtComments.Text = value.Comments;


                    // Each newly selected template opens on the Properties tab, with all three
                    // editors reset to WYSIWYG mode.
                    tabwebtext.SelectedTab = tabProperties;

                    emailTemplateHtmlEditor_HTML.EditorMode = EmailTemplateHtmlEditorMode.WYSIWYG;
                    emailTemplateHtmlEditor_PlainText.EditorMode = EmailTemplateHtmlEditorMode.WYSIWYG;
                    emailTemplateHtmlEditor_TextMessage.EditorMode = EmailTemplateHtmlEditorMode.WYSIWYG;
                }
            }
        }

        public string LabelTypeDropdown { set { lblType.Text = value; } }

        /// <summary>
        /// Fills the type combo with one ListViewItem per enum value, each shown by its enum name.
        /// </summary>
        public CustomNotificationType[] DropDownType
        {
            set
            {
                cmbType.Items.Clear();
                if (value != null)
                {
                    ListViewItem li;
                    foreach (CustomNotificationType T in value)
                    {
                        li = new ListViewItem();
                        li.Name = T.ToString();
                        li.Tag = T;
                        cmbType.Items.Add(li);
                    }
                    cmbType.DisplayMember = "Name";
                }
            }
        }

        /// <summary>
        /// Sets the combo's text to the enum name; when it matches an entry the combo selects it,
        /// which runs cmbType_SelectedValueChanged.
        /// </summary>
        public CustomNotificationType SelectedDropDownType {set {cmbType.Text = value.ToString();}}


        string IPresenterCustomNotificationTemplate.CurrentStatus
        {
            set
            {
                m_StatusText.Text = value;
                // The comparison is against upper case, so "Ready" and "ready" mark the form
                // clean, while "Ready." with its period, or any other text, marks it dirty.
                Dirty = (value.ToUpper().CompareTo("READY") == 0) ? false : true;
            }
        }        
        /// <summary>
        /// Setting this changes the search box, and a changed text starts a new search through
        /// txtSearch_TextChanged.
        /// </summary>
        public string SearchText { set { txtSearch.Text = value; } }

        public void ShowMessage(string msg)
        {
            // Null or empty messages are skipped instead of showing a blank box.
            if (!string.IsNullOrEmpty(msg))
            {
                MessageBox.Show(msg);
            }
        }
        public bool ShowYesNoMessage(string msg)
        {
            // Returns true only when the user clicks Yes; No or closing the box gives false.
            return MessageBox.Show(msg, "Verification",
                     MessageBoxButtons.YesNo,
                     MessageBoxIcon.Question) == DialogResult.Yes;
        }
        #endregion

        private void contextMenuTemplate_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // With type index 0, Save as Template is offered; with any other index it is hidden.
            if (cmbType.SelectedIndex == 0)
            {
                contextSetasDefault.Visible = false;
                contextSaveAsTemplate.Visible = true;
            }
            else
            {
                contextSetasDefault.Visible = true;
                contextSaveAsTemplate.Visible = false;
            }
            // This runs after both branches, so Set as Default is always hidden when the menu
            // opens.
            contextSetasDefault.Visible = false;
        }
    }
}
