using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.HoldingTankApplication;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.Xml;
using GalraNo.Interfaces.QueueManager.Database;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.QueueManager.UI.Documents;
using GalraNo.Interfaces.QueueManager.Xml;
using GalraNo.Interfaces.QueueManager.Documents;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.QueueManager
{
    /// <summary>
    /// This class shows details about a selected message.
    /// Tabs are used to separate the information into different panels, labeled "Details",
    /// "External Message", etc.
    /// </summary>
    public partial class QueueMessageDetail : UserControl, IMessageSelectionListener<IMessage>
    {
        //The relevant IRem data structures
        private IRemReader originalIRem;
        private IRemReader modifiedIRem;
        private bool advancedMode;  // also determines visibility of the iRem tabs
        // some info from our message that we'd like to display
        private string queueId = string.Empty;
        private string comments = string.Empty;
        private string externalMessage = string.Empty;
        private string queueState = string.Empty;

        // loads xsl transforms needed to display the embedded cda documents
        private ITransformLoader transformLoader;
        private IViewableDocumentFacadeFactory documentFactory;
        private IIntrfQueueRepository repository;

        public QueueMessageDetail()
        {
            InitializeComponent();
            // advancedMode starts false, so the four iRem tabs are hidden until AdvancedMode is
            // set to true.
            ApplyAdvancedMode();
        }

        /// <summary>
        /// this is called by parent control to register the detail tree with the permissions mediator
        /// and to set up the document display and data access for this instance of the user control.
        /// </summary>
        public void InitializeUIForUser(IHTApplication mainApp, IGuiPermissionsMediator permissionsMediator)
        {
            // The detail tree is registered with the permissions mediator so that it receives
            // permission changes for the current user.
            permissionsMediator.AddListener(queueMessageDetailTree1);
            transformLoader = new TransformResourceLoader("GalraNo.Interfaces.Common.StyleSheet.CDA_NGMU2.xsl");
            documentFactory = new ViewableDocumentFacadeFactory(new GalraNo.Core.Logging.LogWriterWrapper(GalraNo.Core.Logging.Logger.DefaultLogTarget), new TransformResourceLoader("GalraNo.Interfaces.Common.StyleSheet.CDA_NGMU2.xsl"));
            repository = new IntrfQueueRepository(new GalraNo.Core.Logging.LogWriterWrapper(GalraNo.Core.Logging.Logger.DefaultLogTarget));
            // The main application is passed on to the detail tree, which uses it for the current
            // user.
            queueMessageDetailTree1.MainApp = mainApp;
        }

        public bool AdvancedMode
        {
            get
            {
                return advancedMode;
            }

            set
            {
                advancedMode = value;
                // Changing the mode only shows or hides the tabs. The iRem browsers and text boxes
                // are filled only in DisplayMessage, so turning the mode on shows stale or empty
                // content until the next message is displayed.
                ApplyAdvancedMode();
            }
        }

        private void ApplyAdvancedMode()
        {
            Logger.Trace("QueueMessageDetail.ApplyAdvancedMode Called.");
            SetTabVisibility("iRem", advancedMode);
            SetTabVisibility("Modified iRem", advancedMode);
            SetTabVisibility("Text iRem", advancedMode);
            SetTabVisibility("Text Modified iRem", advancedMode);
            Logger.Trace("QueueMessageDetail.ApplyAdvancedMode Exited.");
        }

        public void DisplayMessage(IMessage message)
        {
            try
            {
                Logger.Trace("QueueMessageDetail.DisplayMessage Called.");
                if (message == null)
                {
                    // A null message resets every field and uses readers over empty strings. The
                    // tabs are then refreshed to an empty state rather than left showing the
                    // previous message.
                    queueId = "";
                    originalIRem = new IRemReader("");
                    externalMessage = "";
                    modifiedIRem = new IRemReader("");
                    comments = "";
                    queueState = "";
                }
                else
                {
                    queueId = message.QueueId;
                    originalIRem = new IRemReader(message.OriginalIREM);
                    externalMessage = message.ExternalMessage;
                    modifiedIRem = new IRemReader(message.ModifiedIREM);
                    // This goes to the repository, so InitializeUIForUser must have run before the
                    // first non-null message is displayed. Any failure in this lookup is caught
                    // and logged by the handler below.
                    comments = GetMessageComments(message);
                    queueState = message.State.ToString();
                }

                // The Display* methods read the fields set above, so those fields must be assigned
                // first. If one of these calls throws, the catch below skips every later tab,
                // which keeps the contents of the previous message.
                DisplayDetailTab();
                DisplayExternalMessageTab();
                DisplayIRemTab();
                DisplayModifiedIRemTab();
                DisplayDocumentTabs();
                DisplayPlainTextIRemTab();
                DisplayPlainTextModifiedIRemTab();
                Logger.Trace("QueueMessageDetail.DisplayMessage Exited.");
            }
            catch(Exception e)
            {
                Logger.Error("QueueMessageDetail.DisplayMessage threw exception: " + e);
                Logger.Trace("QueueMessageDetail.DisplayMessage Exited.");
            }
        }

        private string GetMessageComments(IMessage message)
        {
            IMessageRow row = repository.GetQueueInterfaceRow(message.QueueId);
            return row.Comments;
        }

        private void DisplayDetailTab()
        {
            Logger.Trace("QueueMessageDetail.DisplayDetailTab Called.");
            queueMessageDetailTree1.Comments = comments;
            queueMessageDetailTree1.OriginalIREM = originalIRem;
            queueMessageDetailTree1.ModifiedIREM = modifiedIRem;
            queueMessageDetailTree1.QueueId = queueId;
            queueMessageDetailTree1.QueueState = queueState;
            queueMessageDetailTree1.RefreshTree();
            Logger.Trace("QueueMessageDetail.DisplayDetailTab Exited.");
        }

        private void DisplayExternalMessageTab()
        {
            Logger.Trace("QueueMessageDetail.DisplayExternalMessageTab Called.");
            externalMessageControl.SetExternalMessage(externalMessage);
            Logger.Trace("QueueMessageDetail.DisplayExternalMessageTab Exited.");
        }

        private void DisplayDocumentTabs()
        {
            Logger.Trace("QueueMessageDetail.DisplayDocumentTabs Called.");
            ClearDocumentTabs();
            foreach (Document document in originalIRem.Documents)
            {
                AddDocumentTab(new ViewableRosettaDocument(document));
            }
            foreach (HieDocument document in originalIRem.HieDocuments)
            {
                AddDocumentTab(new ViewableHieDocument(document));
            }
            Logger.Trace("QueueMessageDetail.DisplayDocumentTabs Exited.");
        }

        /// <summary>
        /// Removes the document tabs of the previously displayed message.
        /// </summary>
        private void ClearDocumentTabs()
        {
            Logger.Trace("QueueMessageDetail.ClearDocumentTabs Called.");
            // Walks the tabs from last to first so that disposing one does not shift the tabs
            // still to be visited. Any tab whose text contains "Document" is removed. None of the
            // fixed tab labels contain that word, so only the document tabs added for a message
            // are cleared.
            for (int i = detailTabs.Tabs.Count - 1; i >= 0; i--)
            {
                Infragistics.Win.UltraWinTabControl.UltraTab tab = detailTabs.Tabs[i];
                if (tab.Text.Contains("Document"))
                {
                    tab.Dispose();
                }
            }
            Logger.Trace("QueueMessageDetail.ClearDocumentTabs Exited.");
        }

        private void AddDocumentTab(IViewableDocument document)
        {
            try
            {
                Logger.Trace("QueueMessageDetail.AddDocumentTab Called.");
                // GetTabIndexWithText returns 0 when no tab matches. "Details" is always at index
                // 0, so 0 here means the "External Message" tab was not found, and no document tab
                // is added.
                int externalMessageTabIndex = GetExternalMessageTabIndex();
                if (externalMessageTabIndex == 0) { return; }

                //added documents BEFORE the external message tab
                //Documents are by convention "Document1", "Document2", "Document3", etc.
                Infragistics.Win.UltraWinTabControl.UltraTab tab = detailTabs.Tabs.Insert(externalMessageTabIndex--);
                tab.Text = GetDocumentTabTextFromIndex(document.Index);
                FillDocumentTab(tab, document);
                Logger.Trace("QueueMessageDetail.AddDocumentTab Exited.");
            }
            catch (Exception e)
            {
                Logger.Error("QueueMessageDetail.AddDocumentTab threw exception: " + e);
                Logger.Trace("QueueMessageDetail.AddDocumentTab Exited.");
            }
        }

        /// <summary>
        /// Given the zero-based index of a document, this method returns the text label of its tab.
        /// </summary>
        /// <param name="documentIndex">The zero-based index of the document.</param>
        /// <returns>"Document" when there is a single document, otherwise "Document" followed by the one-based number.</returns>
        private string GetDocumentTabTextFromIndex(int documentIndex)
        {
            Logger.Trace("QueueMessageDetail.GetDocumentTabTextFromIndex Called.");
            int documentTabNumericText = documentIndex + 1;

            // if there is a single document don't include the index number with the tab text
            if (originalIRem.Documents.Count == 1)
            {
                Logger.Trace("QueueMessageDetail.GetDocumentTabTextFromIndex Exited.");
                return "Document";
            }
            Logger.Trace("QueueMessageDetail.GetDocumentTabTextFromIndex Exited.");
            return "Document" + documentTabNumericText;
        }

        /// <summary>
        /// Given the text label for a tab, this method returns the index in the UltraTabControl.
        /// </summary>
        /// <param name="desiredTabText">The text label for the desired tab, e.g. "Details"</param>
        /// <returns>The index for the given tab label, or 0 if there is no tab with that label.</returns>
        private int GetTabIndexWithText(string desiredTabText)
        {
            Logger.Trace("QueueMessageDetail.GetTabIndexWithText Called.");
            foreach(Infragistics.Win.UltraWinTabControl.UltraTab tab in detailTabs.Tabs)
            {
                if (tab.Text == desiredTabText)
                {
                    Logger.Trace("QueueMessageDetail.GetTabIndexWithText Exited.");
                    return tab.Index;
                }
            }
            Logger.Trace("QueueMessageDetail.GetTabIndexWithText Exited.");
            // Returning 0 for "not found" is the same value as the index of the first tab. Callers
            // have to treat 0 as a miss, which means the first tab can never be looked up through
            // this method.
            return 0;
        }

        // note that the UltraTabControl implements zero-based indexing.
        private int GetExternalMessageTabIndex()
        {
            return GetTabIndexWithText("External Message");
        }

        private void FillDocumentTab(Infragistics.Win.UltraWinTabControl.UltraTab tab, IViewableDocument document)
        {
            Logger.Trace("QueueMessageDetail.FillDocumentTab Called.");
            // Any earlier content of the page is removed before the new document control is placed
            // on it.
            tab.TabPage.Controls.Clear();
            tab.TabPage.SuspendLayout();
            //we use a user control which displays the document
            ViewDocumentControl control = new ViewDocumentControl(document, documentFactory);
            control.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right; // anchor so that it takes over the page
            // The control is sized to the page before it is added. Anchoring on all four sides
            // keeps the starting margins, so the control then follows the page as it resizes.
            control.Width = tab.TabPage.Width;
            control.Height = tab.TabPage.Height;
            tab.TabPage.Controls.Add(control);
            tab.TabPage.ResumeLayout();
            Logger.Trace("QueueMessageDetail.FillDocumentTab Exited.");
        }

        private void DisplayIRemTab()
        {
            try
            {
                // The original iRem is rendered only in advanced mode, because the tab is hidden
                // otherwise.
                if (advancedMode)
                {
                    FillWebBrowser(iremBrowser, originalIRem.IREMXmlString);
                }
            }
            catch(Exception e)
            {
                Logger.Error("QueueMessageDetail.DisplayIRemTab threw exception: " + e);
                Logger.Trace("QueueMessageDetail.DisplayIRemTab Exited.");
            }
        }

        private void DisplayModifiedIRemTab()
        {
            try
            {
                if (advancedMode)
                {
                    FillWebBrowser(modifiedIREMBrowser, modifiedIRem.IREMXmlString);
                }
            }
            catch (Exception e)
            {
                Logger.Error("QueueMessageDetail.DisplayModifiedIREMTab threw exception: " + e);
                Logger.Trace("QueueMessageDetail.DisplayModifiedIRemTab Exited.");
            }
        }

        private void FillWebBrowser(WebBrowser browser, string contents)
        {
            // don't try to transform an empty (zero length) document
            if (contents == string.Empty)
            {
                browser.DocumentText = string.Empty;
            }
            else
            {
                browser.DocumentStream = XmlTransformHelper.Transform(contents, transformLoader);
            }
        }

        private void DisplayPlainTextIRemTab()
        {
            Logger.Trace("QueueMessageDetail.DisplayPlainTextIRemTab Called.");
            if (advancedMode)
            {
                this.plainTextIREMTextBox.Text = originalIRem.IREMXmlString;
            }
            Logger.Trace("QueueMessageDetail.DisplayPlainTextIRemTab Exited.");
        }

        private void DisplayPlainTextModifiedIRemTab()
        {
            Logger.Trace("QueueMessageDetail.DisplayPlainTextModifiedIRemTab Called.");
            if (advancedMode)
            {
                this.plainTextModifiedIRemTextBox.Text = modifiedIRem.IREMXmlString;
            }
            Logger.Trace("QueueMessageDetail.DisplayPlainTextModifiedIRemTab Exited.");
        }

        void queueMessageDetailTree1_IREMUpdated(object sender, EventArgs e)
        {
            // The detail tree is expected to raise this event with QueueDetailEventArgs. Any other
            // argument type throws an InvalidCastException here.
            QueueDetailEventArgs args = (QueueDetailEventArgs)e;
            OnIREMUpdated(args);
        }

        /// <summary>
        /// The event that occurs when the detail tree reports an updated IREM.
        /// </summary>
        public event EventHandler IREMUpdated;

        /// <summary>
        /// Occurs when IREM is updated. Passes the event arguments of the detail tree on.
        /// </summary>
        /// <param name="e">QueueDetailEventArgs from the detail tree.</param>
        protected virtual void OnIREMUpdated(QueueDetailEventArgs e)
        {
            if (IREMUpdated != null)
            {
                IREMUpdated(this, e);
            }
        }

        /// <summary>
        /// Handles the event indicating a specific document is to be displayed.
        /// The tab of that document is activated.
        /// </summary>
        private void queueMessageDetailTree1_ViewDocumentSelected(object sender, EventArgs e)
        {
            // The detail tree is expected to raise this event with ViewDocumentEventArgs, whose
            // DocumentIndex is zero-based.
            ViewDocumentEventArgs eventArgs = (ViewDocumentEventArgs)e;
            ShowDocumentWithIndex(eventArgs.DocumentIndex);
        }

        private void ShowDocumentWithIndex(int documentIndex)
        {
            string tabText = GetDocumentTabTextFromIndex(documentIndex);
            // If no tab carries the expected label, tabIndex is 0 and the "Details" tab is
            // activated instead.
            int tabIndex = GetTabIndexWithText(tabText);
            ActivateTabWithIndex(tabIndex);
        }

        private void ActivateTabWithIndex(int tabIndex)
        {
            // The bounds check keeps an out-of-range index from selecting anything.
            if (tabIndex >= 0 && tabIndex < detailTabs.Tabs.Count)
            {
                detailTabs.SelectedTab = detailTabs.Tabs[tabIndex];
            }
        }

        private void SetTabVisibility(string tabText, bool shouldShow)
        {
            Logger.Trace("QueueMessageDetail.SetTabVisibility Called.");
            int index = GetTabIndexWithText(tabText);
            // An index of 0 means the tab was not found. As a result, the first tab ("Details") is
            // never hidden or shown by this method.
            if (index != 0)
            {
                detailTabs.Tabs[index].Visible = shouldShow;
            }
            Logger.Trace("QueueMessageDetail.SetTabVisibility Exited.");
        }

        private void copyIRemButton_Click(object sender, EventArgs e)
        {
            // Clipboard.SetText throws on a null or empty string, so nothing is copied when there
            // is no iRem text.
            if (this.originalIRem != null && !string.IsNullOrEmpty(this.originalIRem.IREMXmlString))
            {
                Clipboard.SetText(this.originalIRem.IREMXmlString);
            }
        }

        private void copyModIRemButton_Click(object sender, EventArgs e)
        {
            // The same guard as the original iRem copy, because Clipboard.SetText rejects null or
            // empty text.
            if (this.modifiedIRem != null && !string.IsNullOrEmpty(this.modifiedIRem.IREMXmlString))
            {
                Clipboard.SetText(this.modifiedIRem.IREMXmlString);
            }
        }

        public void NewMessageSelection(List<IMessage> selectedMessageIds)
        {
            IMessage message = null;
            // Anything other than exactly one selected message, including none, several or a null
            // list, shows the empty state.
            if (selectedMessageIds != null && selectedMessageIds.Count == 1)
            {
                message = selectedMessageIds[0];
            }
            DisplayMessage(message);
        }
    }
}
