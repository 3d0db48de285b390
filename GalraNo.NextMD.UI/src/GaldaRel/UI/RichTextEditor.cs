/*
 * Hosts a rich text box together with a dockable "Standard Responses" pane and a context menu, and
 * inserts prepared response text at the caret, optionally rendering template variables from a list
 * of NGWebObject instances. The Load handler wires the text box, the responses holder and the
 * context menu to this class, reads the current user, practice and enterprise from the session
 * globals, restores the saved docking layout and builds the insert-response submenus. The docking
 * layout is stored per user, practice and enterprise under a key taken from the parent form's
 * name, and is saved again when that form closes. Response insertions overwrite the whole text, so
 * a one-step snapshot is kept for the context menu's undo command. Most members assume Load has
 * already run, since the pane, parent form and session fields are null before that.
 */
using System.Windows.Forms;
using Infra = Infragistics.Win.UltraWinDock;
using System.Text;
using System.Drawing;
using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Data;
using System.IO;

namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// A user control made of the text box, the docking manager with its responses pane, and the
    /// context menu assigned to the text box.
    /// </summary>
    internal class RichTextEditor : ocxUserControlBase
    {
        /// <summary>
        /// The first four values are docked positions and the last four are floating ones, so
        /// enFloatLeft has ordinal 4. SetInitialDockLocation depends on this order when it treats
        /// any ordinal of 4 or more as floating.
        /// </summary>
        public enum DockedLocation
        {
            enDockedLeft, enDockedRight, enDockedBottom, enDockedTop, enFloatLeft, enFloatRight, enFloatBottom, enFloatTop
        }
        /// <summary>
        /// Keys into imageList1, filled by LoadImageList; menu items refer to them either by
        /// ImageKey or by indexing the list.
        /// </summary>
        private const string imgDefaultResponse = "defaultResponse";
        private const string imgPractDefaultResponse = "practiceDefaultResponse";
        private const string imgCategory = "Category";
        private const string imgSubCategory = "Subcategory";
        /// <summary>
        /// Placement requested through InitialDockingState. It is stored even when
        /// SetInitialDockLocation declines to act on it.
        /// </summary>
        private DockedLocation m_initDockLocation = DockedLocation.enFloatLeft;
        /// <summary>
        /// Pinned state of the responses pane captured by ExpandDockWindow, so that
        /// RestoreDockWindow can put it back once the popup closes.
        /// </summary>
        private bool m_panePinnedFlag = false;
        /// <summary>
        /// Set by Load once LoadCTLSettings reports success. After that, SetInitialDockLocation no
        /// longer moves the pane, so a saved layout wins over InitialDockingState.
        /// </summary>
        private bool m_ctlInitialized = false;
        /// <summary>
        /// When true, an inserted response starts on a new line unless the text before the caret
        /// holds only line breaks.
        /// </summary>
        private bool m_autoNewLinesFlag = false;
        /// <summary>
        /// Controls whether AddTextToCursorLocation passes inserted text through template
        /// rendering. AddVariable sets it, and so does the string overload of AddDfltText after its
        /// insertion. Assigning VariablesSubstituionData directly leaves it unchanged.
        /// </summary>
        private bool m_renderTextFlag = false;
        /// <summary>
        /// Objects whose values fill template variables during rendering. AddVariable replaces this
        /// array with a new one each time it is called.
        /// </summary>
        private NGWebObject[] m_varSubstitutionData = null;

        /// <summary>
        /// One-step undo snapshot written by StoreUndoData before each response insertion and
        /// cleared by the undo handler. The three fields always change together.
        /// </summary>
        private string m_prevExpandedTextVersion = null;
        private int m_prevExpandedTextSelection;
        private bool m_ExpandedCanUndo = false;
        private string m_lastTxtSelection;

        /// <summary>
        /// Set during Load by FindForm. It supplies SaveDataKey and the reference frame for
        /// floating placement, and its FormClosing event triggers the save.
        /// </summary>
        private Form m_parentForm = null;
        /// <summary>
        /// Copied from the session globals in Load. They scope the saved layout preference and the
        /// response collection, so they are null until Load has run.
        /// </summary>
        private EmrUser m_currentUser = null;
        private GaldaRelPractice m_currentPractice = null;
        private GaldaRelEnterprise m_currentEnterprise = null;
        /// <summary>
        /// The pane whose key is "Responses" in the docking manager; it hosts
        /// defaultResponsesHolder1 and is looked up in Load.
        /// </summary>
        private Infra.DockableControlPane m_responsesPane = null;

        private System.ComponentModel.IContainer components;
        private ContextMenuTemplateTags contextMenuTemplateTags2;
        private Infra.UltraDockManager ultraDockManager1;
        private GaldaRelRichTextBox txtExpandedText;
        private Infra.AutoHideControl _RichTextEditorAutoHideControl;
        private Infra.UnpinnedTabArea _RichTextEditorUnpinnedTabAreaTop;
        private Infra.UnpinnedTabArea _RichTextEditorUnpinnedTabAreaBottom;
        private Infra.UnpinnedTabArea _RichTextEditorUnpinnedTabAreaLeft;
        private Infra.UnpinnedTabArea _RichTextEditorUnpinnedTabAreaRight;
        private DefaultResponsesHolder defaultResponsesHolder1;
        private Infra.DockableWindow dockableWindow2;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem showStandardResponsesToolStripMenuItem;
        private Infra.WindowDockingArea windowDockingArea1;
        private Infra.WindowDockingArea windowDockingArea3;
        private ToolStripMenuItem insertStandardResponseToolStripMenuItem;
        private ImageList imageList1;


        /// <summary>Sent when the text in the edit control changes</summary>
        public System.EventHandler TextChanged;

        /// <summary>
        /// Builds the child controls only. Event wiring, settings and menus wait for Load, which
        /// the designer never runs.
        /// </summary>
        public RichTextEditor()
        {
            InitializeComponent();
            m_lastTxtSelection = string.Empty;
        }


        #region Properties
        /// <summary>Gets and sets this control's initial docking state.</summary>
        /// <value>A member of the DockLocation enumeration.</value>
        /// <remarks>A property.</remarks>
        public DockedLocation InitialDockingState
        {
            get { return m_initDockLocation; }
            set
            {
                // The value is stored before SetInitialDockLocation is called, so it survives even
                // when that call returns early.
                m_initDockLocation = value;
                SetInitialDockLocation(m_initDockLocation);
            }
        }

        /// <summary>Gets and sets a value that determines whether the text in the control can be changed.</summary>
        /// <value>True to prevent text entry. By default, 
        /// ReadOnly is False. </value>
        /// <remarks>
        /// Note that you can't enter text into the control when the ReadOnly is 
        /// true, but you can still copy text to the clipboard. A property.
        /// </remarks>
        public bool ReadOnly
        {
            get { return txtExpandedText.ReadOnly; }
            set
            {
                this.txtExpandedText.ReadOnly = value;
                // A read-only editor also hides the whole docking manager and disables both
                // response menu items, so responses cannot be inserted. Load builds the response
                // menus only when ReadOnly is false at that moment.
                ultraDockManager1.Visible = !value;
                this.insertStandardResponseToolStripMenuItem.Enabled = !value;
                this.showStandardResponsesToolStripMenuItem.Enabled = !value;
            }
        }

        /// <summary>Gets and sets the current text in the edit control. 
        /// </summary>
        /// <value>The string value containing text.
        /// </value>
        /// <remarks>A property.</remarks>

        public override String Text
        {
            // Reads and writes go straight to the inner text box, so this control's own base text
            // is never used.
            get { return txtExpandedText.Text; }
            set { txtExpandedText.Text = value; }
        }

        /// <summary>Gets and sets the collection of variables available to user controls used in variable substitution.</summary>
        /// <value>Array of GalraNo.GaldaRel.NGWebObject objects wich are used to compute available variables when rendering message.</value>
        /// <remarks>A property.
        /// </remarks>
        public NGWebObject[] VariablesSubstituionData
        {
            get { return this.m_varSubstitutionData; }
            // Unlike AddVariable, this setter does not touch m_renderTextFlag, so assigning data
            // here does not by itself turn rendering on for inserted responses.
            set { m_varSubstitutionData = value; }
        }

        /// <summary>Gets and sets a value indicating whether the control when inserting a standard response toolstrip menu item
        /// adds a new line or appends the text to the cursor's location.</summary>
        /// <value>True to add a new line.</value>
        /// <remarks>A property.
        /// </remarks>
        /// <requires>None</requires>
        public bool AutoAddNewLine
        {
            // Read only at insertion time, so a change affects the next insertion and not text
            // already in the box.
            get { return m_autoNewLinesFlag; }
            set { m_autoNewLinesFlag = value; }
        }


        /// <summary>Gets the length of the text in the control.
        /// </summary>
        /// <value>The number of characters contained in the text of the control. </value>
        /// <remarks>A property.
        /// </remarks>
        /// <guarantees>Gets the length of the text in the control.</guarantees>
        public int TextLength
        {
            get { return txtExpandedText.TextLength; }
        }

        /// <summary>Gets and sets the number of characters selected in the text control.
        /// </summary>
        /// <value>The number of characters selected.</value>
        /// <remarks>A property.
        /// </remarks>
        /// <requires>The value specified is greater than or equal to zero.</requires>
        /// <guarantees>Gets and sets the number of characters selected in the text control.</guarantees>
        public int SelectionLength
        {
            get { return txtExpandedText.SelectionLength; }
            set { txtExpandedText.SelectionLength = value; }
        }

        /// <summary>Gets and sets the starting point of text selected in the text control.
        /// </summary>
        /// <value>The starting position of text selected.</value>
        /// <remarks>A property.
        /// </remarks>
        /// <requires>The value specified is greater than or equal to zero.</requires>
        /// <guarantees>Gets and sets the starting point of text selected in the text control.</guarantees>
        public int SelectionStart
        {
            get { return txtExpandedText.SelectionStart; }
            set { txtExpandedText.SelectionStart = value; }
        }

        /// <summary>Gets and sets the currently selected text in the control.
        /// </summary>
        /// <value>A string that represents the currently selected text in the control. </value>
        /// <remarks>A property.
        /// </remarks>
        /// <requires>There is text in the control.</requires>
        /// <guarantees>Gets and sets the currently selected text in the control.</guarantees>
        public string SelectedText
        {
            get { return txtExpandedText.SelectedText; }
            set
            {
                txtExpandedText.SelectedText = value;
            }
        }

        /// <summary>Text Control used to enter text.
        /// </summary>
        public RichTextBox Textbox
        {
            get
            {
                return txtExpandedText;
            }
        }

        /// <summary>Gets and sets the maximum length or number of characters to accept in text control.
        /// </summary>
        /// <value>The specified value.</value>
        /// <remarks>A property.
        /// <para>The default value is System.Int32.MaxValue, which means that there is no maximum. 
        /// The maximum length must be greater than or equal to zero.</para>
        /// </remarks>
        /// <requires>The maximum length must be greater than or equal to zero.</requires>
        /// <guarantees>Gets and sets the maximum length or number of characters to accept in text control.</guarantees>
        public int MaxLength
        {
            get
            {
                return this.txtExpandedText.MaxLength;
            }
            set
            {
                this.txtExpandedText.MaxLength = value;
            }
        }

        /// <summary>Gets and sets the background color of the txtExpandedText.</summary>
        /// <value>The current background color. </value>
        /// <remarks><para>This property can also be set to any named value in the ColorTranslator class. </para></remarks>
        public override System.Drawing.Color BackColor
        {
            get
            {
                return this.txtExpandedText.BackColor;
            }
            set
            {
                txtExpandedText.BackColor = value;
                // The responses holder takes the same colour so that the pane matches the editor;
                // the getter reports only the text box colour.
                defaultResponsesHolder1.BackColor = value;
            }
        }
        #endregion


        #region Public Methods
        /// <summary>Selects all text in the control. </summary>
        public void SelectAll()
        {
            this.txtExpandedText.SelectAll();
        }

        /// <summary>Gets and sets the default response category to be populated in the responses frame.</summary>
        public DefaultResponseCategory CurrentCategory
        {
            // Passes straight through to the responses holder, which decides what the pane lists.
            get { return defaultResponsesHolder1.CurrentCategory; }
            set { defaultResponsesHolder1.CurrentCategory = value; }
        }
        #endregion

        /// <summary>
        /// In design mode this returns at once, so no database or session access happens inside the
        /// designer. The order of the steps matters: images are loaded before menus refer to their
        /// keys, the parent form is found before LoadCTLSettings uses it for SaveDataKey, and the
        /// session fields are read before they scope the settings and responses. TextChanged is
        /// forwarded only from the end, so the set-up steps raise no change notifications. Any
        /// exception from the guarded part is shown in a message box, and the remaining steps are
        /// skipped.
        /// </summary>
        private void RichTextEditor_Load(object sender, System.EventArgs e)
        {
            if (DesignMode) { return; }

            LoadImageList();
            contextMenuTemplateTags2.ImageList = imageList1;

            // Dropped text is passed through GetRenderedText, so template variables in it are
            // rendered in the same way as inserted responses.
            this.txtExpandedText.ConvertDroppedText += new GaldaRelRichTextBox.RenderText(GetRenderedText);
            this.txtExpandedText.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtExpandedText_DragDrop);
            this.txtExpandedText.MouseUp += new MouseEventHandler(txtExpandedText_MouseUp);

            // Responses picked in the pane arrive as strings through the string overload of
            // AddDfltText.
            defaultResponsesHolder1.OnRenderMessage += new DefaultResponsesHolder.RenderDefaultMessage(AddDfltText);
            this.defaultResponsesHolder1.OnPopupWindowOpened += new EventHandler(ExpandDockWindow);
            this.defaultResponsesHolder1.OnPopupWindowClosed += new EventHandler(RestoreDockWindow);

            this.contextMenuTemplateTags2.TextBoxControl = txtExpandedText;
            contextMenuTemplateTags2.OnAddTag += new ContextMenuTemplateTags.AddTag(contextMenuTemplateTags2_OnAddTag);
            contextMenuTemplateTags2.OnUndo += new ContextMenuTemplateTags.UndoAction(contextMenuTemplateTags2_OnUndo);
            // The context menu asks this delegate whether its undo command should be enabled, and
            // the answer reflects the snapshot flag rather than the text box's own undo state.
            contextMenuTemplateTags2.ExternalUndoEnabled = new ContextMenuTemplateTags.CanUndo(ExpandedTextUndoEnabled);

            try
            {
                defaultResponsesHolder1.Margin = new Padding(0);
                // "Responses" is the key given to the pane in InitializeComponent; if the key
                // changes in one place it must change in both.
                this.m_responsesPane = this.ultraDockManager1.ControlPanes["Responses"];
                m_parentForm = this.FindForm();
                if (m_parentForm != null)
                {
                    m_parentForm.FormClosing += new FormClosingEventHandler(parentForm_FormClosing);
                }

                GaldaRelSessionGlobals sessionGlobals = GaldaRelSessionGlobals.Instance;
                m_currentUser = sessionGlobals.CurrentUser;
                m_currentPractice = sessionGlobals.CurrentPractice;
                m_currentEnterprise = sessionGlobals.CurrentEnterprise;

                ShapeDockingControl();

                if (LoadCTLSettings())
                {
                    m_ctlInitialized = true;
                }

                InitDockingManagerEvents();
                // The menu check mark starts on only when the docking manager is visible, the pane
                // is open and its window is visible, so that it agrees with the restored layout.
                showStandardResponsesToolStripMenuItem.Checked = ((ultraDockManager1.Visible == true) && (m_responsesPane.Closed == false) && (dockableWindow2.Visible == true));

                if (!this.ReadOnly)
                {
                    PopulateDeafaultResponses();
                }
                txtExpandedText.TextChanged += new EventHandler(txtExpandedText_TextChanged);
            }
            catch (Exception error)
            {
                MessageBox.Show("Error: " + error.Message);
            }
        }

        /// <summary>
        /// Runs when the holder opens a popup. It remembers the current pinned state and then pins
        /// the pane so that it stays open while the popup is shown. Pinning failures are ignored,
        /// and the remembered state is kept anyway.
        /// </summary>
        private void ExpandDockWindow(object sender, EventArgs e)
        {
            m_panePinnedFlag = m_responsesPane.Pinned;
            try
            {
                m_responsesPane.DockAreaPane.Pin();
                m_responsesPane.Pinned = true;
            }
            catch { }
        }

        /// <summary>
        /// Puts back the state saved by ExpandDockWindow. If no popup has opened yet, the field
        /// still holds its initial false.
        /// </summary>
        private void RestoreDockWindow(object sender, EventArgs e)
        {
            m_responsesPane.Pinned = m_panePinnedFlag;
        }
        
        /// <summary>
        /// Forwards the inner box's change notifications to subscribers of this control's
        /// TextChanged, and passes on the inner box as the sender.
        /// </summary>
        private void txtExpandedText_TextChanged(object sender, EventArgs e)
        {
            if (TextChanged != null)
            {
                this.TextChanged(sender, e);
            }
        }

        /// <summary>
        /// Saving on the parent's FormClosing, rather than on this control's disposal, lets the
        /// layout be written while the docking manager still holds it.
        /// </summary>
        private void parentForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            SaveCTLSettings();
        }

        /// <summary>
        /// Only text data is accepted, as a move. Focusing the box here makes the caret visible
        /// while DragOver moves it.
        /// </summary>
        private void txtExpandedText_DragEnter(object sender, System.Windows.Forms.DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.Text))
            {
                e.Effect = DragDropEffects.Move;
                this.txtExpandedText.Focus();
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }
        }

        /// <summary>
        /// Lets the responses holder drop whatever it kept for the drag in progress.
        /// </summary>
        private void txtExpandedText_DragDrop(object sender, System.Windows.Forms.DragEventArgs e)
        {
            defaultResponsesHolder1.ClearDragCache();
        }

        /// <summary>
        /// Moves the caret to the character under the mouse, with an empty selection, so the user
        /// sees where the text will land. The screen coordinates in the event are converted to the
        /// box's client coordinates first.
        /// </summary>
        private void txtExpandedText_DragOver(object sender, System.Windows.Forms.DragEventArgs e)
        {
            Point mousePoint = txtExpandedText.PointToClient(new Point(e.X, e.Y));
            int sel = txtExpandedText.GetCharIndexFromPosition(mousePoint);
            txtExpandedText.Select(sel, 0);
        }

        /// <summary>
        /// Handles responses that arrive as text from the pane. Empty text is ignored before the
        /// undo snapshot is taken, so an empty pick does not overwrite the snapshot. The rendering
        /// flag is set only after this insertion, so it affects later insertions and not this one.
        /// </summary>
        private void AddDfltText(string respText)
        {
            if (string.IsNullOrEmpty(respText)) { return; }

            StoreUndoData();
            AddTextToCursorLocation(txtExpandedText, respText, m_autoNewLinesFlag);
            m_renderTextFlag = true;
        }

        /// <summary>
        /// Handles menu picks that carry a response object. Its raw Value is inserted, and
        /// rendering happens inside AddTextToCursorLocation only when m_renderTextFlag is set.
        /// </summary>
        private void AddDfltText(GaldaRelPracticeDefaultResponse resp)
        {
            if (resp == null) { return; }
            StoreUndoData();
            AddTextToCursorLocation(txtExpandedText, resp.Value, m_autoNewLinesFlag);
        }

        /// <summary>
        /// Inserts text at the caret by rebuilding the whole Text string rather than typing into
        /// the box, then places the caret right after the inserted text and scrolls to it. Focus
        /// and Cut come first, so any selected text is removed (and placed on the clipboard) and
        /// the insertion replaces it.
        /// </summary>
        private void AddTextToCursorLocation(RichTextBox txtB, string text, bool addNewLines)
        {
            if (string.IsNullOrEmpty(text) || txtB == null) { return; }

            if (m_renderTextFlag)
            {
                text = GaldaRelTemplatedText.RenderText(text, m_varSubstitutionData);
            }

            txtB.Focus();
            txtB.Cut();
            int cursorIndex = txtB.SelectionStart;
            // Keeps the insertion from splitting a CR LF pair. In "ab\r\ncd" with the caret at 3,
            // between \r and \n, Substring(2, 2) is "\r\n", so the index moves to 4, just after
            // the pair. The upper bound keeps the two-character Substring inside the text.
            if (cursorIndex > 0 && cursorIndex <= (txtB.Text.Length - 1))
            {
                if (txtB.Text.Substring(cursorIndex - 1, 2) == "\r\n") { cursorIndex++; }
            }

            // A leading line break is added only when the text before the caret has something
            // besides line breaks. For example, with "Hi" before index 2 and the response "OK",
            // "\r\nOK" is inserted and the caret ends at 2 + 4 = 6. With only "\r\n" before the
            // caret, the response is inserted as it is.
            if (addNewLines && !string.IsNullOrEmpty(txtB.Text.Substring(0, cursorIndex).Replace("\r\n", "")))
            {
                txtB.Text = txtB.Text.Insert(cursorIndex, "\r\n" + text);
                txtB.SelectionStart = cursorIndex + ("\r\n" + text).Length;
            }
            else
            {
                txtB.Text = txtB.Text.Insert(cursorIndex, text);
                txtB.SelectionStart = cursorIndex + text.Length;
            }
        
            // Clears any selection length so that the caret is a plain insertion point after the
            // new text.
            txtB.SelectionLength = 0;
            txtB.ScrollToCaret();
        }

        private void AddTextToCursorLocation(TextBox txtB, string text, bool addNewLines)
        {
            if (string.IsNullOrEmpty(text) || txtB == null) { return; }

            if (m_renderTextFlag)
            {
                text = GaldaRelTemplatedText.RenderText(text, m_varSubstitutionData);
            }

            txtB.Focus();
            txtB.Cut();
            int cursorIndex = txtB.SelectionStart;
            if (cursorIndex > 0 && cursorIndex <= (txtB.Text.Length - 1))
            {
                if (txtB.Text.Substring(cursorIndex - 1, 2) == "\r\n") { cursorIndex++; }
            }

            if (addNewLines && !string.IsNullOrEmpty(txtB.Text.Substring(0, cursorIndex).Replace("\r\n", "")))
            {
                txtB.Text = txtB.Text.Insert(cursorIndex, "\r\n" + text);
                txtB.SelectionStart = cursorIndex + ("\r\n" + text).Length;
            }
            else
            {
                txtB.Text = txtB.Text.Insert(cursorIndex, text);
                txtB.SelectionStart = cursorIndex + text.Length;
            }

            txtB.SelectionLength = 0;
            txtB.ScrollToCaret();
        }

        private string RenderResponseMessage(string[] text, out int cursorInd)
        {
            bool beyondCursor = false;
            cursorInd = 0;
            if (text == null || text.Length == 0) { return null; }
            StringBuilder sb = new StringBuilder();
            
            string renderedP;
            foreach (string p in text)
            {
                if (string.IsNullOrEmpty(p))
                {
                    beyondCursor = true;
                    continue;
                }
                
                renderedP = GaldaRelTemplatedText.RenderText(p, this.m_varSubstitutionData);
                sb.Append(renderedP);

                if (!beyondCursor)
                {
                    cursorInd = renderedP.Length;
                    beyondCursor = true;
                }
            }

            return sb.ToString();
        }

        private string RenderResponseMessage(GaldaRelPracticeDefaultResponse resp)
        {
            if (resp == null) { return null; }
            if (m_varSubstitutionData == null || m_varSubstitutionData.Length == 0) { return resp.Value; }
            return resp.RenderText(m_varSubstitutionData);
        }

        /// <summary>
        /// Records the text and caret position before an insertion replaces Text, and marks the
        /// snapshot usable.
        /// </summary>
        private void StoreUndoData()
        {
            m_prevExpandedTextVersion = this.txtExpandedText.Text;
            m_prevExpandedTextSelection = this.txtExpandedText.SelectionStart;
            m_ExpandedCanUndo = true;
        }

        /// <summary>
        /// Restores the snapshot only when it exists and the box reports it cannot undo by itself.
        /// The caret is restored only when it falls strictly inside the restored text. The snapshot
        /// is cleared on every call, so undo reaches back one insertion at most.
        /// </summary>
        private void contextMenuTemplateTags2_OnUndo()
        {
            if (m_ExpandedCanUndo && txtExpandedText.CanUndo == false)
            {
                txtExpandedText.Text = m_prevExpandedTextVersion;
                if (m_prevExpandedTextSelection > 0 && m_prevExpandedTextSelection < txtExpandedText.Text.Length)
                {
                    txtExpandedText.SelectionStart = m_prevExpandedTextSelection;
                }
            }
            m_prevExpandedTextVersion = null;
            m_prevExpandedTextSelection = -1;
            m_ExpandedCanUndo = false;
            txtExpandedText.Focus();
        }

        /// <summary>
        /// Enables the context menu's undo command while a snapshot exists, whether or not the text
        /// box can undo by itself.
        /// </summary>
        private bool ExpandedTextUndoEnabled()
        {
            return m_ExpandedCanUndo;            
        }

        /// <summary>
        /// Inserts a rendered template tag at the caret and moves the caret past it. For example,
        /// with the caret at 5 and rendered text "Smith", the caret ends at 10. Any selection is
        /// kept and not replaced. Errors are swallowed, so a failed render inserts nothing.
        /// </summary>
        private void contextMenuTemplateTags2_OnAddTag(string tagValue)
        {
            try
            {
                string text = GaldaRelTemplatedText.RenderText(tagValue, m_varSubstitutionData);
                int currentIndex = txtExpandedText.SelectionStart;
                txtExpandedText.Text = txtExpandedText.Text.Insert(txtExpandedText.SelectionStart, text);
                txtExpandedText.SelectionStart = currentIndex + text.Length;
            }
            catch (Exception)
            { }
        }

        /// <summary>
        /// Adds one object to the substitution list, ignoring null and anything already present by
        /// Contains. The array is rebuilt as a new copy each time, and rendering is switched on
        /// because the list is then non-empty.
        /// </summary>
        internal void AddVariable(NGWebObject obj)
        {
            if (obj == null) { return; }
            List<NGWebObject> objs = (m_varSubstitutionData == null) ? new List<NGWebObject>() : new List<NGWebObject>(m_varSubstitutionData);
            if (!objs.Contains(obj)) { objs.Add(obj); }
            m_varSubstitutionData = objs.ToArray();
            m_renderTextFlag = objs.Count > 0;
        }

        /// <summary>
        /// Accepts a mix of objects. A person adds itself plus the first address, e-mail address
        /// and phone number. The session globals add each non-null current user, practice,
        /// enterprise, location and provider. Any other NGWebObject is added as it is, and other
        /// types are ignored. Persons are tested before the general NGWebObject case, so they get
        /// the extra children. An exception for one item is swallowed and the loop continues with
        /// the next.
        /// </summary>
        internal void AddVariables(params object[] parms)
        {
            if (parms == null || parms.Length == 0) { return; }
            foreach (object o in parms)
            {
                if (o != null)
                {
                    try
                    {
                        if (o is NGWebPerson)
                        {
                            NGWebPerson person = (NGWebPerson)o;
                            AddVariable(person);
                            // Children are loaded from the database only when at least one of the
                            // three collections is still null, so persons already filled cost no
                            // database round trip.
                            if (person.Addresses == null || person.EmailAddresses == null || person.PhoneNumbers == null)
                            {
                                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                                {
                                    person.LoadChildren(cdb);
                                }
                            }
                            if (person.Addresses != null && person.Addresses.Count > 0) { AddVariable(person.Addresses[0]); }
                            if (person.EmailAddresses != null && person.EmailAddresses.Count > 0) { AddVariable(person.EmailAddresses[0]); }
                            if (person.PhoneNumbers != null && person.PhoneNumbers.Count > 0) { AddVariable(person.PhoneNumbers[0]); }
                        }
                        else if (o is GaldaRelSessionGlobals)
                        {
                            GaldaRelSessionGlobals glb = (GaldaRelSessionGlobals)o;
                            if (glb.CurrentUser != null) { AddVariable(glb.CurrentUser); }
                            if (glb.CurrentPractice != null) { AddVariable(glb.CurrentPractice); }
                            if (glb.CurrentEnterprise != null) { AddVariable(glb.CurrentEnterprise); }
                            if (glb.CurrentLocation != null) { AddVariable(glb.CurrentLocation); }
                            if (glb.CurrentProvider != null) { AddVariable(glb.CurrentProvider); }
                        }
                        else if (o is NGWebObject)
                        {
                            AddVariable((NGWebObject)o);
                        }
                    }
                    catch { }
                }
            }
        }

        private void panelMarker_MouseLeave(object sender, EventArgs e)
        {
        }

        private void panelMarker_MouseEnter(object sender, EventArgs e)
        {
        }


        private void txtExpandedText_MouseDown(object sender, MouseEventArgs e)
        {
        }

        private void txtExpandedText_MouseUp(object sender, MouseEventArgs e)
        {
            m_lastTxtSelection = txtExpandedText.SelectedText;
        }

        private void txtExpandedText_MouseMove(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Registers the four images under the key constants. Load calls this before menus are
        /// built, because those menus refer to the images by key.
        /// </summary>
        private void LoadImageList()
        {
            this.imageList1.Images.Add(RichTextEditor.imgCategory, GalraNo.GaldaRel.UI.Properties.Resources.icoFolder);
            this.imageList1.Images.Add(RichTextEditor.imgDefaultResponse, GalraNo.GaldaRel.UI.Properties.Resources.icoFile);
            this.imageList1.Images.Add(RichTextEditor.imgPractDefaultResponse, GalraNo.GaldaRel.UI.Properties.Resources.icoFile);
            this.imageList1.Images.Add(RichTextEditor.imgSubCategory, GalraNo.GaldaRel.UI.Properties.Resources.stock_open_16);
        }

        /// <summary>Loads Control settings from the DB</summary>
        /// <returns>True, if settings are loaded. False otherwise</returns>
        /// <remarks>
        /// Loads the docking layout previously saved for the current user, practice and enterprise.
        /// </remarks>
        public bool LoadCTLSettings()
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                return LoadCTLSettings(cdb);
            }
        }

        /// <summary>
        /// Looks up saved preferences by user, practice, enterprise and SaveDataKey, and feeds the
        /// first entry's bytes to the docking manager as its XML layout. Only a null connection
        /// returns false; finding no saved entry still returns true, which marks the control
        /// initialized.
        /// </summary>
        public bool LoadCTLSettings(ClientDatabaseConnection cdb)
        {
            if (cdb == null)
            {
                return false;
            }

            UserComponentPreferenceCollection userPrefCollection = new UserComponentPreferenceCollection(cdb, this.m_currentUser, this.m_currentPractice, this.m_currentEnterprise, this.SaveDataKey);
            if (userPrefCollection.Count > 0)
            {
                using (MemoryStream memS = new MemoryStream(userPrefCollection[0].Value))
                {
                    this.ultraDockManager1.LoadFromXML(memS);
                }
            }
            return true;
        }

        // saves Control settings to the DB
        private void SaveCTLSettings()
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                SaveCTLSettings(cdb);
            }
        }

        /// <summary>Saves Control settings to the DB</summary>
        /// <returns>True, if settings are saved. False otherwise.</returns>
        /// <remarks>
        /// Saves the current docking layout for the current user, practice and enterprise.
        /// </remarks>
        public bool SaveCTLSettings(ClientDatabaseConnection cdb)
        {
            // Serializes the current docking layout to XML bytes and stores it as a preference
            // under SaveDataKey for the current user, practice and enterprise. The result is
            // whatever the preference's Save returns.
            if (cdb == null) { return false; }
            byte[] prefData = null;
            using (MemoryStream memS = new MemoryStream())
            {
                this.ultraDockManager1.SaveAsXML(memS);
                prefData = memS.ToArray();
            }
            {
                UserComponentPreference preference = new UserComponentPreference(this.SaveDataKey, prefData, this.m_currentPractice, this.m_currentEnterprise, this.m_currentUser);
                return preference.Save(cdb, this.m_currentUser);
            }
        }

        private string GetStoreFilePath()
        {
            string userModifier = (m_currentUser != null) ? "_" + m_currentUser.Id : "";
            return Path.Combine(Path.GetTempPath(), SaveDataKey + userModifier + ".XML");
        }

        /// <summary>
        /// The parent form's Name separates saved layouts per hosting form, and every control found
        /// without a parent form shares the "DocManager" key.
        /// </summary>
        private string SaveDataKey
        {
            //takes the parent form of this control. If no parent form found, the default DocManager key is used
            get { return (m_parentForm == null) ? "DocManager" : m_parentForm.Name; }
        }

        /// <summary>
        /// Subscribes the handlers to the docking manager and keeps the left tab area in step with
        /// the right one. A failure is reported in a message box, and the subscriptions made before
        /// it stay in place.
        /// </summary>
        private void InitDockingManagerEvents()
        {
            try
            {
                ultraDockManager1.BeforeShowFlyout += new Infra.CancelableControlPaneEventHandler(ultraDockManager1_BeforeShowFlyout);
                ultraDockManager1.AfterHideFlyout += new Infra.ControlPaneEventHandler(ultraDockManager1_AfterHideFlyout);
                ultraDockManager1.PaneDeactivate += new Infra.ControlPaneEventHandler(ultraDockManager1_PaneDeactivate);
                ultraDockManager1.AfterNavigatorClosed += new Infra.AfterNavigatorClosedHandler(ultraDockManager1_AfterNavigatorClosed);
                ultraDockManager1.PaneHidden += new Infra.PaneHiddenEventHandler(ultraDockManager1_PaneHidden);

                ultraDockManager1.AfterDockChange += new Infra.PaneEventHandler(ultraDockManager1_AfterDockChange);
                ultraDockManager1.BeforeDockChange += new Infra.BeforeDockChangeEventHandler(ultraDockManager1_BeforeDockChange);
                ultraDockManager1.PropertyChanged += new Infragistics.Win.PropertyChangedEventHandler(ultraDockManager1_PropertyChanged);
                ultraDockManager1.PaneDisplayed += new Infra.PaneDisplayedEventHandler(ultraDockManager1_PaneDisplayed);

                this._RichTextEditorUnpinnedTabAreaLeft.SizeChanged += new EventHandler(_RichTextEditorUnpinnedTabAreaLeft_SizeChanged);

            }
            catch (Exception error)
            {
                MessageBox.Show(error.Message);
            }
        }

        private void ultraDockManager1_PaneDisplayed(object sender, Infra.PaneDisplayedEventArgs e)
        {
        }

        /// <summary>
        /// Copies the left tab area's size to the right tab area and then, through the chained
        /// assignment, to the auto-hide control, so all three match.
        /// </summary>
        private void _RichTextEditorUnpinnedTabAreaLeft_SizeChanged(object sender, EventArgs e)
        {
            this._RichTextEditorAutoHideControl.Size =
            this._RichTextEditorUnpinnedTabAreaRight.Size = this._RichTextEditorUnpinnedTabAreaLeft.Size;
        }

        private void ultraDockManager1_PropertyChanged(object sender, Infragistics.Win.PropertyChangedEventArgs e)
        {
        }

        /// <summary>
        /// Applies runtime docking settings that override some values set in InitializeComponent,
        /// such as the animation speed and the auto-hide delay of 300 milliseconds instead of 200.
        /// It then pins every pane, so the responses pane, created unpinned, starts pinned. Load
        /// calls this before restoring the saved layout, so a saved layout can change these states
        /// again.
        /// </summary>
        private void ShapeDockingControl()
        {
            try
            {
                this.ultraDockManager1.DragWindowStyle = Infra.DragWindowStyle.TexturedSemiTransparent;
                this.ultraDockManager1.ShowCloseButton = true;
                this.ultraDockManager1.AnimationSpeed = Infra.AnimationSpeed.StandardSpeedPlus4;
                ultraDockManager1.WindowStyle = Infra.WindowStyle.Office2003;
                this.ultraDockManager1.AutoHideDelay = 300;
                this.ultraDockManager1.CaptionButtonAlignment = Infra.CaptionButtonAlignment.Right;
                ultraDockManager1.SaveSettings = true;

                this.ultraDockManager1.PinAll();
            }
            catch (Exception error)
            {
                MessageBox.Show(error.Message);
            }
        }

        /// <summary>
        /// Acts only after Load has found the pane and when no saved settings were loaded;
        /// otherwise the requested location is only stored. Docked values fall through the switch
        /// without moving anything.
        /// </summary>
        private void SetInitialDockLocation(DockedLocation dockLocation)
        {
            if (this.m_ctlInitialized) { return; }
            if (this.m_responsesPane == null) { return; }

            // Ordinals 4 to 7 are the floating values; the pane is pinned before it floats, and a
            // failure to pin is ignored.
            if ((int)dockLocation >= 4)
            {
                try
                {
                    this.m_responsesPane.Pin();
                }
                catch { }
            }

            switch (dockLocation)
            {
                case DockedLocation.enFloatLeft:
                    if (m_parentForm != null)
                    {
                        // For a left float the pane is placed just left of the form, as wide as
                        // the holder plus a 20-pixel margin and as tall as the form. With a
                        // 210-pixel holder the rectangle is 230 wide and ends at the converted
                        // point's X. The other three cases place the pane on the right, below or
                        // above the form in the same way, and the rectangle is converted to client
                        // coordinates before Float.
                        Point parentPoint = m_parentForm.PointToScreen(new Point(m_parentForm.Left, m_parentForm.Top));
                        this.m_responsesPane.Float(false, m_parentForm.RectangleToClient(new Rectangle(parentPoint.X - this.defaultResponsesHolder1.Width - 20, parentPoint.Y, this.defaultResponsesHolder1.Width + 20, m_parentForm.Height)));
                    }
                    break;
                case DockedLocation.enFloatRight:
                    if (m_parentForm != null)
                    {
                        Point parentPoint = m_parentForm.PointToScreen(new Point(m_parentForm.Right, m_parentForm.Top));
                        this.m_responsesPane.Float(false, m_parentForm.RectangleToClient(new Rectangle(parentPoint.X, parentPoint.Y, this.defaultResponsesHolder1.Width + 20, m_parentForm.Height)));
                    }
                    break;
                case DockedLocation.enFloatBottom:
                    if (m_parentForm != null)
                    {
                        Point parentPoint = m_parentForm.PointToScreen(new Point(m_parentForm.Left, m_parentForm.Bottom));
                        this.m_responsesPane.Float(false, m_parentForm.RectangleToClient(new Rectangle(parentPoint.X, parentPoint.Y, m_parentForm.Width, this.defaultResponsesHolder1.Height)));
                    }
                    break;
                case DockedLocation.enFloatTop:
                    if (m_parentForm != null)
                    {
                        Point parentPoint = m_parentForm.PointToScreen(new Point(m_parentForm.Left, m_parentForm.Top));
                        this.m_responsesPane.Float(false, m_parentForm.RectangleToClient(new Rectangle(parentPoint.X, parentPoint.Y - this.defaultResponsesHolder1.Height, m_parentForm.Width, this.defaultResponsesHolder1.Height)));
                    }
                    break;

            }
            
        }

        /// <summary>
        /// Unchecks the show menu item when a docked pane hides, so that the check mark matches
        /// what is on screen. Hiding a floating pane leaves it checked.
        /// </summary>
        private void ultraDockManager1_PaneHidden(object sender, Infra.PaneHiddenEventArgs e)
        {
            if (e.Pane.DockedState != Infra.DockedState.Floating && this.showStandardResponsesToolStripMenuItem.Checked == true)
            {
                this.showStandardResponsesToolStripMenuItem.Checked = false;
            }
        }

        private void ultraDockManager1_AfterNavigatorClosed(object sender, Infra.AfterNavigatorClosedEventArgs e)
        {
            MessageBox.Show("ultraDockManager1_AfterNavigatorClosed");
        }

        private void ultraDockManager1_PaneDeactivate(object sender, Infra.ControlPaneEventArgs e)
        {
        }

        private void ultraDockManager1_AfterHideFlyout(object sender, Infra.ControlPaneEventArgs e)
        {
        }

        private void ultraDockManager1_BeforeShowFlyout(object sender, Infra.CancelableControlPaneEventArgs e)
        {
        }

        private void ultraDockManager1_AfterDockChange(object sender, Infra.PaneEventArgs e)
        {
        }

        private void ultraDockManager1_BeforeDockChange(object sender, Infra.BeforeDockChangeEventArgs e)
        {
        }

        private void InitializePaneSettings(Infra.PaneSettings settings)
        {
            settings.ActiveCaptionAppearance.BackColor = SystemColors.ActiveCaption;
            settings.ActiveCaptionAppearance.ForeColor = SystemColors.ActiveCaptionText;
            settings.ActiveCaptionAppearance.TextHAlign = global::Infragistics.Win.HAlign.Center;
            settings.ActiveCaptionAppearance.BackHatchStyle = global::Infragistics.Win.BackHatchStyle.BackwardDiagonal;
            settings.ActivePaneAppearance.BackColor = Color.Aqua;
            settings.ActiveSlidingGroupAppearance.BackColor = Color.Chartreuse;
            settings.ActiveTabAppearance.ForeColor = SystemColors.HotTrack;
            settings.ActiveTabAppearance.BackColor = Color.Chartreuse;
            settings.HotTrackingCaptionAppearance.ForeColor = Color.Red;
            settings.HotTrackingSlidingGroupAppearance.ForeColor = Color.Red;
            settings.HotTrackingTabAppearance.ForeColor = Color.Red;
            settings.PaneAppearance.BackColor = Color.Transparent;
            settings.SlidingGroupAppearance.Cursor = Cursors.Hand;
            settings.TabAppearance.BackColor = Color.Blue;
            settings.TabAppearance.BackColor2 = Color.Cyan;
            settings.TabAppearance.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical;
            Bitmap iconSampleBitmap = System.Drawing.Bitmap.FromHicon(System.Drawing.SystemIcons.Question.Handle);
            settings.TabAppearance.Image = iconSampleBitmap;
            settings.CaptionAppearance.BackColor = SystemColors.ActiveCaption;
            settings.CaptionAppearance.BackColor2 = SystemColors.InactiveCaption;
            settings.CaptionAppearance.BackHatchStyle = Infragistics.Win.BackHatchStyle.Percent90;
            settings.CaptionAppearance.ForeColor = SystemColors.InactiveCaptionText;
            settings.Appearance.BorderColor3DBase = System.Drawing.SystemColors.Control;
            settings.PaddingBottom = settings.PaddingLeft = settings.PaddingRight = settings.PaddingTop = 0;
        }


        /// <summary>
        /// CheckOnClick has already flipped Checked before Click fires, so the new state is read
        /// here. Showing makes the manager visible before ShowAll, and hiding calls HideAll before
        /// making it invisible.
        /// </summary>
        private void showStandardResponsesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (showStandardResponsesToolStripMenuItem.Checked)
            {
                ultraDockManager1.Visible = true;
                this.ultraDockManager1.ShowAll();
            }
            else
            {
                ultraDockManager1.HideAll();
                ultraDockManager1.Visible = false;
            }
        }

        private void txtExpandedText_MouseCaptureChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Opens its own database connection for the lifetime of one menu build.
        /// </summary>
        private void PopulateDeafaultResponses()
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                PopulateDeafaultResponses(cdb);
            }
        }

        /// <summary>
        /// Builds two submenus from one collection: practice responses owned by the practice Id,
        /// and customized ones owned by the id that SmartParamGaldaRelGuid gives for the user. With
        /// no responses at all the insert item is disabled. Errors leave the menu as far as it was
        /// built.
        /// </summary>
        private void PopulateDeafaultResponses(ClientDatabaseConnection cdb)
        {
            try
            {
                // The collection holds responses for both the practice and the user, and each
                // submenu below filters it by owner id.
                GaldaRelPracticeDefaultResponseCollection dfltResps = new GaldaRelPracticeDefaultResponseCollection(cdb, m_currentPractice, m_currentUser);
                if (dfltResps == null || dfltResps.Count == 0)
                {
                    this.insertStandardResponseToolStripMenuItem.Enabled = false;
                    return;
                }


                //Build practice defined responses menu
                ToolStripMenuItem root = (ToolStripMenuItem)this.insertStandardResponseToolStripMenuItem.DropDown.Items.Add("Practice Defined");
                // Practice responses are owned by the practice Id. Passing true for hideCategories
                // places their subcategories directly under this root item.
                LoadDefaultResponseNodes(root, dfltResps, null, m_currentPractice.Id, false, true);

                //build user defined responses menu
                SmartParamGaldaRelGuid param = new SmartParamGaldaRelGuid(string.Empty, m_currentUser.Id, cdb);
                // The owner id for customized responses is the string form of the parameter's
                // value, looked up for the current user.
                string ownerId = param.Value.ToString();
                root = (ToolStripMenuItem)this.insertStandardResponseToolStripMenuItem.DropDown.Items.Add("Customized");
                LoadDefaultResponseNodes(root, dfltResps, null, ownerId, false, true);
            }
            catch (Exception)
            {
            }
        }

        private void LoadDefaultResponseNodes(ToolStripMenuItem root, GaldaRelPracticeDefaultResponseCollection responses, string categName, string ownerId, bool caseInsensitiveFlag, bool hideCategories)
        {
            LoadDefaultResponseNodes(root, responses, categName, ownerId, caseInsensitiveFlag, hideCategories, this.ForeColor);
        }

        /// <summary>
        /// Adds one menu item per subcategory of the owner and, under each, the responses of that
        /// subcategory. Responses flagged as subcategory responses are skipped. General responses
        /// are gathered apart and put at the top. With hideCategories false, a new category item is
        /// created and added to the show-responses item's drop-down instead of to the root. An
        /// empty owner id or a null root adds nothing.
        /// </summary>
        private void LoadDefaultResponseNodes(ToolStripMenuItem root, GaldaRelPracticeDefaultResponseCollection responses, string categName, string ownerId, bool caseInsensitiveFlag, bool hideCategories, Color textForeColor)
        {
            if (string.IsNullOrEmpty(ownerId) || root == null) { return; }
            List<ToolStripMenuItem> generalSubCatg = new List<ToolStripMenuItem>();
            ToolStripMenuItem categoryNode;

            if (hideCategories) { categoryNode = root; }
            else
            {
                categoryNode = new ToolStripMenuItem(categName);
                categoryNode.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                categoryNode.ImageKey = RichTextEditor.imgCategory;
                this.showStandardResponsesToolStripMenuItem.DropDown.Items.Add(categoryNode);
            }
            //***** Load all root subcategories
            string[] subcatgs = caseInsensitiveFlag ? responses.SubCategoriesIgnoreCase(ownerId) : responses.SubCategories(ownerId);

            foreach (string subcat in subcatgs)
            {
                ToolStripMenuItem subcatgItem = new ToolStripMenuItem(subcat);
                subcatgItem.Tag = subcat;
                subcatgItem.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText;
                subcatgItem.Name = GetCategoryKey(subcat);
                subcatgItem.Image = this.imageList1.Images[RichTextEditor.imgCategory];
                subcatgItem.ForeColor = textForeColor;
                // The "Uncategorized" item, matched without regard to case, is built but not
                // attached, so of its responses only the general ones, which go to the top list,
                // appear in the menu.
                if (string.Compare(subcat, "Uncategorized", true) != 0)
                {
                    categoryNode.DropDown.Items.Add(subcatgItem);
                }

                GaldaRelPracticeDefaultResponse[] rptSpecialities = responses.SelectBySubCategory(subcat, ownerId);
                ToolStripMenuItem rptspecItem;
                foreach (GaldaRelPracticeDefaultResponse rptSpeciality in rptSpecialities)
                {
                    if (rptSpeciality.IsSubcategoryResponse == false)
                    {
                        rptspecItem = new ToolStripMenuItem(rptSpeciality.Name);
                        rptspecItem.Tag = rptSpeciality;
                        rptspecItem.Name = rptSpeciality.Id;
                        rptspecItem.ImageKey = RichTextEditor.imgDefaultResponse;
                        // Tooltips show at most the first 100 characters of the response text.
                        if (rptSpeciality.Value.Length > 100)
                        {
                            rptspecItem.ToolTipText = rptSpeciality.Value.Substring(0, 100);
                        }
                        else
                        {
                            rptspecItem.ToolTipText = rptSpeciality.Value;
                        }
                        rptspecItem.Click += new EventHandler(itm_Click);
                        rptspecItem.ForeColor = textForeColor;
                        if (rptSpeciality.IsGeneralSubcategoryResponse)
                        {
                            generalSubCatg.Add(rptspecItem);
                        }
                        else
                        {
                            subcatgItem.DropDown.Items.Add(rptspecItem);
                        }
                    }

                }

            }
            // The general responses are sorted by text, with case ignored only when
            // caseInsensitiveFlag is set. Inserting them at index 0 from last to first leaves them
            // in sorted order ahead of the subcategories. For example, a sorted [A, B, C] is
            // inserted as C, then B, then A, giving A, B, C on top.
            generalSubCatg.Sort(delegate(ToolStripMenuItem node1, ToolStripMenuItem node2) { return string.Compare(node1.Text, node2.Text, caseInsensitiveFlag); });
            for (int i = generalSubCatg.Count - 1; i >= 0; i--)
            {
                categoryNode.DropDown.Items.Insert(0, generalSubCatg[i]);
            }
        }

        /// <summary>
        /// Only items whose Tag is a response insert text. Subcategory items carry a string Tag and
        /// do nothing, and exceptions raised by the insertion are swallowed.
        /// </summary>
        private void itm_Click(object sender, EventArgs e)
        {
            try
            {
                ToolStripMenuItem itm = (ToolStripMenuItem)sender;
                if (itm.Tag != null && itm.Tag is GaldaRelPracticeDefaultResponse)
                {
                    this.AddDfltText((GaldaRelPracticeDefaultResponse)itm.Tag);
                }
            }
            catch (Exception)
            { }
        }

        /// <summary>
        /// Builds the menu item Name for a subcategory. For example, "Labs" gives "Responses_Labs",
        /// and a null or empty name gives an empty key.
        /// </summary>
        private string GetCategoryKey(string categoryName)
        {
            if (string.IsNullOrEmpty(categoryName)) { return string.Empty; }
            return "Responses_" + categoryName;
            
        }

        private void txtExpandedText_KeyUp(object sender, KeyEventArgs e)
        {
        }

        /// <summary>
        /// Target of the text box's ConvertDroppedText event. It renders dropped text against the
        /// current variables whether or not m_renderTextFlag is set.
        /// </summary>
        private string GetRenderedText(string srcText)
        {
            return GaldaRelTemplatedText.RenderText(srcText, m_varSubstitutionData);
        }

        /// <summary>
        /// Disposing the components container also disposes the docking manager and the image list
        /// that were created in it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code
        /// <summary>
        /// Builds two dock areas, a floating one and a left-docked one whose id the first names as
        /// DockedBefore. The left area holds the "Responses" pane that hosts
        /// defaultResponsesHolder1, sized 210 by 260 when it flies out and created unpinned. The
        /// show-responses item starts checked and toggles itself on click. The text box fills the
        /// control, accepts drops and uses contextMenuTemplateTags2 as its context menu.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            Infra.DockAreaPane dockAreaPane1 = new Infra.DockAreaPane(Infra.DockedLocation.Floating, new System.Guid("da6fe638-9538-4559-86e7-98d00dbc2fe0"));
            Infra.DockAreaPane dockAreaPane2 = new Infra.DockAreaPane(Infra.DockedLocation.DockedLeft, new System.Guid("27c7012c-040b-49e5-95fc-1732ef5c84d6"));
            Infra.DockableControlPane dockableControlPane1 = new Infra.DockableControlPane(new System.Guid("41807a7e-fdd0-40f6-b8c0-37c2ec099e0f"), new System.Guid("da6fe638-9538-4559-86e7-98d00dbc2fe0"), 0, new System.Guid("27c7012c-040b-49e5-95fc-1732ef5c84d6"), 0);
            this.ultraDockManager1 = new Infra.UltraDockManager(this.components);
            this._RichTextEditorUnpinnedTabAreaLeft = new Infra.UnpinnedTabArea();
            this._RichTextEditorUnpinnedTabAreaRight = new Infra.UnpinnedTabArea();
            this._RichTextEditorUnpinnedTabAreaTop = new Infra.UnpinnedTabArea();
            this._RichTextEditorUnpinnedTabAreaBottom = new Infra.UnpinnedTabArea();
            this._RichTextEditorAutoHideControl = new Infra.AutoHideControl();
            this.imageList1 = new System.Windows.Forms.ImageList(this.components);
            this.dockableWindow2 = new Infra.DockableWindow();
            this.defaultResponsesHolder1 = new DefaultResponsesHolder();
            this.txtExpandedText = new GaldaRelRichTextBox();
            this.contextMenuTemplateTags2 = new ContextMenuTemplateTags();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.showStandardResponsesToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.insertStandardResponseToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.windowDockingArea1 = new Infra.WindowDockingArea();
            this.windowDockingArea3 = new Infra.WindowDockingArea();
            ((System.ComponentModel.ISupportInitialize)(this.ultraDockManager1)).BeginInit();
            this._RichTextEditorAutoHideControl.SuspendLayout();
            this.dockableWindow2.SuspendLayout();
            this.contextMenuTemplateTags2.SuspendLayout();
            this.SuspendLayout();
            // 
            // ultraDockManager1
            // 
            this.ultraDockManager1.AnimationSpeed = Infra.AnimationSpeed.StandardSpeedPlus3;
            this.ultraDockManager1.AutoHideDelay = 200;
            dockAreaPane1.DockedBefore = new System.Guid("27c7012c-040b-49e5-95fc-1732ef5c84d6");
            dockAreaPane1.FloatingLocation = new System.Drawing.Point(24, 63);
            dockAreaPane1.Size = new System.Drawing.Size(234, 243);
            dockAreaPane2.FloatingLocation = new System.Drawing.Point(24, 63);
            dockableControlPane1.Control = this.defaultResponsesHolder1;
            dockableControlPane1.FlyoutSize = new System.Drawing.Size(210, 260);
            dockableControlPane1.Key = "Responses";
            dockableControlPane1.OriginalControlBounds = new System.Drawing.Rectangle(0, 3, 187, 299);
            dockableControlPane1.Pinned = false;
            dockableControlPane1.Size = new System.Drawing.Size(100, 100);
            dockableControlPane1.Text = "Standard Responses";
            dockAreaPane2.Panes.AddRange(new Infra.DockablePaneBase[] {
            dockableControlPane1});
            dockAreaPane2.Size = new System.Drawing.Size(196, 240);
            this.ultraDockManager1.DockAreas.AddRange(new Infra.DockAreaPane[] {
            dockAreaPane1,
            dockAreaPane2});
            this.ultraDockManager1.HostControl = this;
            this.ultraDockManager1.WindowStyle = Infra.WindowStyle.Office2003;
            // 
            // _RichTextEditorUnpinnedTabAreaLeft
            // 
            this._RichTextEditorUnpinnedTabAreaLeft.Dock = System.Windows.Forms.DockStyle.Left;
            this._RichTextEditorUnpinnedTabAreaLeft.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._RichTextEditorUnpinnedTabAreaLeft.Location = new System.Drawing.Point(0, 0);
            this._RichTextEditorUnpinnedTabAreaLeft.Name = "_RichTextEditorUnpinnedTabAreaLeft";
            this._RichTextEditorUnpinnedTabAreaLeft.Owner = this.ultraDockManager1;
            this._RichTextEditorUnpinnedTabAreaLeft.Size = new System.Drawing.Size(21, 264);
            this._RichTextEditorUnpinnedTabAreaLeft.TabIndex = 21;
            // 
            // _RichTextEditorUnpinnedTabAreaRight
            // 
            this._RichTextEditorUnpinnedTabAreaRight.Dock = System.Windows.Forms.DockStyle.Right;
            this._RichTextEditorUnpinnedTabAreaRight.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._RichTextEditorUnpinnedTabAreaRight.Location = new System.Drawing.Point(487, 0);
            this._RichTextEditorUnpinnedTabAreaRight.Name = "_RichTextEditorUnpinnedTabAreaRight";
            this._RichTextEditorUnpinnedTabAreaRight.Owner = this.ultraDockManager1;
            this._RichTextEditorUnpinnedTabAreaRight.Size = new System.Drawing.Size(0, 264);
            this._RichTextEditorUnpinnedTabAreaRight.TabIndex = 22;
            // 
            // _RichTextEditorUnpinnedTabAreaTop
            // 
            this._RichTextEditorUnpinnedTabAreaTop.Dock = System.Windows.Forms.DockStyle.Top;
            this._RichTextEditorUnpinnedTabAreaTop.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._RichTextEditorUnpinnedTabAreaTop.Location = new System.Drawing.Point(21, 0);
            this._RichTextEditorUnpinnedTabAreaTop.Name = "_RichTextEditorUnpinnedTabAreaTop";
            this._RichTextEditorUnpinnedTabAreaTop.Owner = this.ultraDockManager1;
            this._RichTextEditorUnpinnedTabAreaTop.Size = new System.Drawing.Size(466, 0);
            this._RichTextEditorUnpinnedTabAreaTop.TabIndex = 23;
            // 
            // _RichTextEditorUnpinnedTabAreaBottom
            // 
            this._RichTextEditorUnpinnedTabAreaBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
            this._RichTextEditorUnpinnedTabAreaBottom.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._RichTextEditorUnpinnedTabAreaBottom.Location = new System.Drawing.Point(21, 264);
            this._RichTextEditorUnpinnedTabAreaBottom.Name = "_RichTextEditorUnpinnedTabAreaBottom";
            this._RichTextEditorUnpinnedTabAreaBottom.Owner = this.ultraDockManager1;
            this._RichTextEditorUnpinnedTabAreaBottom.Size = new System.Drawing.Size(466, 0);
            this._RichTextEditorUnpinnedTabAreaBottom.TabIndex = 24;
            // 
            // _RichTextEditorAutoHideControl
            // 
            this._RichTextEditorAutoHideControl.Controls.Add(this.dockableWindow2);
            this._RichTextEditorAutoHideControl.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this._RichTextEditorAutoHideControl.Location = new System.Drawing.Point(21, 0);
            this._RichTextEditorAutoHideControl.Name = "_RichTextEditorAutoHideControl";
            this._RichTextEditorAutoHideControl.Owner = this.ultraDockManager1;
            this._RichTextEditorAutoHideControl.Size = new System.Drawing.Size(40, 264);
            this._RichTextEditorAutoHideControl.TabIndex = 25;
            // 
            // imageList1
            // 
            this.imageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit;
            this.imageList1.ImageSize = new System.Drawing.Size(16, 16);
            this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
            // 
            // dockableWindow2
            // 
            this.dockableWindow2.Controls.Add(this.defaultResponsesHolder1);
            this.dockableWindow2.Location = new System.Drawing.Point(-10000, 0);
            this.dockableWindow2.Name = "dockableWindow2";
            this.dockableWindow2.Owner = this.ultraDockManager1;
            this.dockableWindow2.Size = new System.Drawing.Size(210, 264);
            this.dockableWindow2.TabIndex = 40;
            // 
            // defaultResponsesHolder1
            // 
            this.defaultResponsesHolder1.BackColor = System.Drawing.Color.FromArgb(((int)(((byte)(224)))), ((int)(((byte)(224)))), ((int)(((byte)(224)))));
            this.defaultResponsesHolder1.CurrentCategory = default(DefaultResponseCategory);
            this.defaultResponsesHolder1.CurrentPractice = null;
            this.defaultResponsesHolder1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.defaultResponsesHolder1.Location = new System.Drawing.Point(0, 20);
            this.defaultResponsesHolder1.Margin = new System.Windows.Forms.Padding(0);
            this.defaultResponsesHolder1.MinimumSize = new System.Drawing.Size(75, 81);
            this.defaultResponsesHolder1.Name = "defaultResponsesHolder1";
            this.defaultResponsesHolder1.RightToLeftFlow = false;
            this.defaultResponsesHolder1.Size = new System.Drawing.Size(210, 244);
            this.defaultResponsesHolder1.TabIndex = 27;
            // 
            // txtExpandedText
            // 
            this.txtExpandedText.AllowDrop = true;
            this.txtExpandedText.ContextMenuStrip = this.contextMenuTemplateTags2;
            this.txtExpandedText.Dock = System.Windows.Forms.DockStyle.Fill;
            this.txtExpandedText.EnableAutoDragDrop = true;
            this.txtExpandedText.HideSelection = false;
            this.txtExpandedText.Location = new System.Drawing.Point(0, 0);
            this.txtExpandedText.Name = "txtExpandedText";
            this.txtExpandedText.Size = new System.Drawing.Size(487, 264);
            this.txtExpandedText.TabIndex = 26;
            this.txtExpandedText.Text = "";
            this.txtExpandedText.DragDrop += new System.Windows.Forms.DragEventHandler(this.txtExpandedText_DragDrop);
            this.txtExpandedText.MouseMove += new System.Windows.Forms.MouseEventHandler(this.txtExpandedText_MouseMove);
            this.txtExpandedText.DragEnter += new System.Windows.Forms.DragEventHandler(this.txtExpandedText_DragEnter);
            this.txtExpandedText.KeyUp += new System.Windows.Forms.KeyEventHandler(this.txtExpandedText_KeyUp);
            this.txtExpandedText.DragOver += new System.Windows.Forms.DragEventHandler(this.txtExpandedText_DragOver);
            this.txtExpandedText.MouseCaptureChanged += new System.EventHandler(this.txtExpandedText_MouseCaptureChanged);
            // 
            // contextMenuTemplateTags2
            // 
            this.contextMenuTemplateTags2.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSeparator1,
            this.showStandardResponsesToolStripMenuItem,
            this.insertStandardResponseToolStripMenuItem});
            this.contextMenuTemplateTags2.Name = "contextMenuTemplateTags1";
            this.contextMenuTemplateTags2.Size = new System.Drawing.Size(203, 54);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(199, 6);
            // 
            // showStandardResponsesToolStripMenuItem
            // 
            this.showStandardResponsesToolStripMenuItem.Checked = true;
            this.showStandardResponsesToolStripMenuItem.CheckOnClick = true;
            this.showStandardResponsesToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked;
            this.showStandardResponsesToolStripMenuItem.Name = "showStandardResponsesToolStripMenuItem";
            this.showStandardResponsesToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.showStandardResponsesToolStripMenuItem.Text = "Show Standard &Responses";
            this.showStandardResponsesToolStripMenuItem.Click += new System.EventHandler(this.showStandardResponsesToolStripMenuItem_Click);
            // 
            // insertStandardResponseToolStripMenuItem
            // 
            this.insertStandardResponseToolStripMenuItem.Name = "insertStandardResponseToolStripMenuItem";
            this.insertStandardResponseToolStripMenuItem.Size = new System.Drawing.Size(202, 22);
            this.insertStandardResponseToolStripMenuItem.Text = "&Insert Standard Response";
            // 
            // windowDockingArea1
            // 
            this.windowDockingArea1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.windowDockingArea1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.windowDockingArea1.Location = new System.Drawing.Point(21, 0);
            this.windowDockingArea1.Name = "windowDockingArea1";
            this.windowDockingArea1.Owner = this.ultraDockManager1;
            this.windowDockingArea1.Size = new System.Drawing.Size(234, 243);
            this.windowDockingArea1.TabIndex = 0;
            // 
            // windowDockingArea3
            // 
            this.windowDockingArea3.Dock = System.Windows.Forms.DockStyle.Left;
            this.windowDockingArea3.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.windowDockingArea3.Location = new System.Drawing.Point(0, 0);
            this.windowDockingArea3.Name = "windowDockingArea3";
            this.windowDockingArea3.Owner = this.ultraDockManager1;
            this.windowDockingArea3.Size = new System.Drawing.Size(201, 240);
            this.windowDockingArea3.TabIndex = 39;
            // 
            // RichTextEditor
            // 
            this.AllowDrop = true;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this._RichTextEditorAutoHideControl);
            this.Controls.Add(this.txtExpandedText);
            this.Controls.Add(this.windowDockingArea3);
            this.Name = "RichTextEditor";
            this.Size = new System.Drawing.Size(487, 264);
            this.Load += new System.EventHandler(this.RichTextEditor_Load);
            ((System.ComponentModel.ISupportInitialize)(this.ultraDockManager1)).EndInit();
            this._RichTextEditorAutoHideControl.ResumeLayout(false);
            this.dockableWindow2.ResumeLayout(false);
            this.contextMenuTemplateTags2.ResumeLayout(false);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
