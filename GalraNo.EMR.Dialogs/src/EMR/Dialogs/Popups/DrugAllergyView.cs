/*
 * A modal allergen picker: the user types a description, picks a match mode (starts with,
 * contains, ends with) and record kinds (ingredient, medication name, allergen group), and the
 * form queries the database and lists matching allergy records. A search starts from Enter in the
 * search box, from any filter box changing, or from the 800 ms timer that each key press restarts,
 * and every path runs through DrugAllergyListView_Fill. Assigning Options sets off a chain of
 * property setters. Options copies the controls into a SearchOptionRecord, InputParam wraps it
 * unless SuppressQuery is set, and DrugAllergyRecords then reads the table. OK, Enter in the list
 * or a double-click stores the chosen record in SelectedRec and closes the dialog with
 * DialogResult.OK. Separately, State, derived from MinTextTyped and NonZeroRecordCnt, hides or
 * shows the list, and dragging the group box border moves the form.
 */
#region

using System;
using System.Diagnostics;
using System.Drawing;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Controls.GroupBox;
using GalraNo.Controls.Grids;
using GalraNo.EMR.Data;
#endregion

namespace GalraNo.EMR.Dialogs.Popups
{
	public partial class DrugAllergyView : Form
	{
        /// <summary>
        /// Minimum number of typed characters counted as enough text, read through BeginLen by
        /// MinTextTyped. OnFilterChanged's "&lt; 3" and OnAutoSearchTimer's "&gt; 2" test the same
        /// threshold as literals, so changing this constant alone leaves them at 3.
        /// </summary>
        private const int _BeginLen = 3;
        /// <summary>
        /// Set by DialogSpace_MouseDown only when the press lands on the border band, and cleared
        /// on MouseUp. MouseMove moves the form only while it is true.
        /// </summary>
        private bool _Drag;
        /// <summary>
        /// Mouse position, in DialogSpace coordinates, where the current drag began.
        /// </summary>
        private Point _StartPoint = new Point ();
        private bool _AllowManualChange = true;
        private string _BeginText = string.Empty;
        private string _TypedText = string.Empty;
        private string _Fulltext = string.Empty;
        private bool _MinTextTyped;
        private bool _NonZeroRecordCnt;
        private bool _ManualUpdate;
        private eViewState _State;
        private bool _SuppressQuery;
        /// <summary>
        /// Created in the constructor, so OnAutoSearchTimer can read its SearchStr from the first
        /// tick on.
        /// </summary>
        private SearchOptionRecord _Options;
        private DrugAllergyRecord _InputParam;
        /// <summary>
        /// Result of the last read. Row i of the list view is built from element i, which
        /// OnSelectAllergenOk relies on.
        /// </summary>
        List<DrugAllergyRecord> _DrugAllergyRecords;
        private DrugAllergyRecord _SelectedRec;

        /// <summary>
        /// Taken lazily from the helper's Instance on the first read and disposed after every read,
        /// while the field keeps the reference.
        /// </summary>
        private SmartDBHelper<DrugAllergyRecord, StringKey> Database = null;

        public bool Drag
        {
            get { return this._Drag; }
            set { this._Drag = value; }
        }

        public Point StartPoint
        {
            get { return this._StartPoint; }
            set { this._StartPoint = value; }
        }

        public bool AllowManualChange
        {
            get { return this._AllowManualChange; }
            set { this._AllowManualChange = value; }
        }

        public string BeginText
        {
            get { return this._BeginText; }
            set { this._BeginText = value; }
        }

        public int BeginLen
        {
            get { return _BeginLen; }
        }

        public string TypedText
        {
            get { return this._TypedText; }
            set
            {
                // Assigning MinTextTyped makes it recompute itself from this text and then
                // recompute State, so each new TypedText can hide or show the list.
                this._TypedText = value;
                this.MinTextTyped = false;
            }
        }

        public string Fulltext
        {
            get { return this._Fulltext; }
            set
            {
                // The assigned value is ignored: the first selected row's text is taken, or
                // TypedText when no row is selected.
                if (DrugAllergyListView.SelectedItems.Count > 0)
                    this._Fulltext = DrugAllergyListView.SelectedItems[0].Text;
                else
                    this._Fulltext = TypedText;
            }
        }

        public bool MinTextTyped
        {
            get { return this._MinTextTyped; }
            set
            {
                // The assigned value is ignored and the flag is recomputed from TypedText, e.g.
                // "asp" gives 3 >= 3, true, while "as" gives false. Reassigning State then reruns
                // the state logic.
                this._MinTextTyped = TypedText.Length >= BeginLen;
                this.State = eViewState.Undefined;
            }
        }

        public bool NonZeroRecordCnt
        {
            get { return this._NonZeroRecordCnt; }
            set
            {
                // After storing the flag, reassigning State recomputes the state and adjusts the
                // list.
                this._NonZeroRecordCnt = value;
                this.State = eViewState.Undefined;
            }
        }

        public bool ManualUpdate
        {
            get { return this._ManualUpdate; }
            set { this._ManualUpdate = value; }
        }

        public eViewState State
        {
            // start with both inputs empty
            get { return this._State; }

            // The assigned value is ignored. The state comes from MinTextTyped, NonZeroRecordCnt
            // and ManualUpdate, and DrugAllergyListView_Adjust runs on every assignment.
            set
            {
                // set default state based on min text and non-zero records
                if ((!this.MinTextTyped) && (!this.NonZeroRecordCnt))
                {
                    this._State = eViewState.LowTextLowRec;
                }
                if ((this.MinTextTyped) && (!this.NonZeroRecordCnt))
                {
                    this._State = eViewState.HiTextLowRec;
                }
                if ((!this.MinTextTyped) && (this.NonZeroRecordCnt))
                {
                    this._State = eViewState.LowTextHiRec;
                }
                if ((this.MinTextTyped) && (this.NonZeroRecordCnt))
                {
                    this._State = eViewState.HiTextHiRec;
                }
                // Manual update overrides hi-text hi-record state
                if ((this.MinTextTyped) && (this.NonZeroRecordCnt) && (ManualUpdate))
                {
                    // DrugAllergyListView_Adjust has no case for this state, so in it the list
                    // keeps its current visibility and rows.
                    this._State = eViewState.HiTextHiRecManual;
                }
                DrugAllergyListView_Adjust();
            }
        }

        /// <summary>
        /// set SuppressQuery true to prevent database query
        /// after search options fields are poulated
        /// </summary>
        public bool SuppressQuery
        {
            get { return _SuppressQuery; }
            set { this._SuppressQuery = value; }
        }

        public SearchOptionRecord Options
        {
            get { return this._Options; }
            private set
            {
                // The assigned value is ignored, and callers pass null. The record is created
                // once, then refreshed from the three check boxes, the three radio buttons and the
                // search text on each assignment.
                if (this._Options == null)
                    this._Options = new SearchOptionRecord();
                this._Options.CheckAllergen = checkAllergen.Checked;
                this._Options.CheckIngredient = checkIngredient.Checked;
                this._Options.CheckMedName = checkMedName.Checked;
                this._Options.CheckStartsWith = radioStartsWith.Checked;
                this._Options.CheckEndsWith = radioEndsWith.Checked;
                this._Options.CheckContains = radioContains.Checked;
                // Stored in round-tripped form. Each apostrophe is doubled, and characters below
                // 32 or above 126, other than CR and LF, become spaces, so "bee's wax" is stored
                // as "bee''s wax".
                this._Options.SearchStr =
                    UnEscapeString(EscapeSpecialChars(SearchTextBox.Text));
                // This assignment starts the InputParam and DrugAllergyRecords chain that reads
                // the database. With SuppressQuery set, only the options are refreshed.
                if (!SuppressQuery)
                    InputParam = null;
            }
        }

        public DrugAllergyRecord InputParam
        {
            get { return this._InputParam; }
            set
            {
                // The assigned value is ignored. When options exist, the request record is created
                // once, given the current options, and DrugAllergyRecords is assigned to trigger
                // the read.
                if (Options != null)
                {
                    if (this._InputParam == null)
                        this._InputParam = new DrugAllergyRecord();
                    this._InputParam.Options = this.Options;
                    // keep rest of record cleared
                    this.DrugAllergyRecords = null;
                }
            }
        }
        public List<DrugAllergyRecord> DrugAllergyRecords
        {
            get { return this._DrugAllergyRecords; }
            set
            {
                // The assigned value is ignored. When a request exists, the table is read with it
                // and the result replaces the list.
                if (InputParam != null)
                {
                    // attempt to get record set
                    try
                    {
                        if (Database == null)
                            Database = SmartDBHelper<DrugAllergyRecord, StringKey>.Instance;
                        // The old list is emptied before the read, so if ReadTable throws,
                        // _DrugAllergyRecords still refers to that emptied list.
                        if (_DrugAllergyRecords != null)
                            this._DrugAllergyRecords.Clear();
                        this._DrugAllergyRecords = Database.ReadTable(InputParam);
                    }
                    catch (Exception ex)
                    {
                        var errorMsg = "Failed to get drug allergies.\n";
                        // The stack trace goes only to Trace. The exception thrown carries just
                        // the short message and reaches whoever assigned Options, typically Fill.
                        var msg = string.Format("{0}\n{1}\n{2}", errorMsg, ex.Message, ex.StackTrace);
                        Trace.WriteLine(msg);
                        throw new Exception(errorMsg);
                    }
                    finally
                    {
                        // Runs after success and failure alike, so every read disposes the helper.
                        Database.Dispose();
                    }
                }
            }
        }

        public DrugAllergyRecord SelectedRec
        {
            get { return _SelectedRec; }
            set
            {
                // Anything created here is replaced at once by the assigned value, so the property
                // ends up holding exactly that value, null included.
                if (this._SelectedRec == null)
                    this._SelectedRec = new DrugAllergyRecord();
                this._SelectedRec = value;
            }
        }

        public DrugAllergyView ()
        {
			InitializeComponent();
			// OK is drawn as the default button but stays disabled until a row is selected.
			buttonOK.NotifyDefault(true);
            buttonOK.Enabled = false;
            this.BeginText = SearchTextBox.Text;
            // Options is built with the query suppressed, so construction reads nothing. Its
            // SearchStr becomes the hint text, which the escape round trip leaves unchanged, so
            // timer ticks treat the hint as already searched.
            this.SuppressQuery = true;
            this.Options = null;
            this.SuppressQuery = false;
            // From here the timer ticks every 800 ms, and OnAutoSearchTimer decides on each tick
            // whether to query.
            this._autoseachTimer.Enabled = true;
            this._autoseachTimer.Start();
        }

        // Summary:
        //     OK button is clicked.
        public void OnSelectAllergenOk ()
        {
            // get selected choice
            Object castObject = DrugAllergyListView.SelectedItems[0].Tag;
            // Requires at least one selected row, as buttonOK_Click checks first, because
            // SelectedItems[0] is read unconditionally above.
            if (castObject is DrugAllergyRecord)
            {
                // The record is taken by row index rather than from Tag. The two agree as long as
                // the rows keep the order Fill added them in.
                this.SelectedRec = DrugAllergyRecords[DrugAllergyListView.SelectedIndices[0]];
                // GetBrandMedicationIngredients is called only for records whose AllergyTypeID is
                // 2, before the dialog closes.
                if (this.SelectedRec.AllergyTypeID == 2)
                    this.SelectedRec.GetBrandMedicationIngredients();
                this.DialogResult = DialogResult.OK; // self close
            }
        }
        private void AllergyDlg_Load (object sender, EventArgs e) 
        {
            this.DrugAllergyListView.HideSelection = false;
            // These handlers let a drag on the group box border move the whole form.
            this.DialogSpace.MouseDown += DialogSpace_MouseDown;
            this.DialogSpace.MouseUp += DialogSpace_MouseUp;
            this.DialogSpace.MouseMove += DialogSpace_MouseMove;
        }
        private void SearchTextBox_KeyPress (object sender, KeyPressEventArgs e)
        {
        }
        private void SearchTextBox_KeyUp (object sender, KeyEventArgs e)
        {
            try
            {
                // This handler is wired to the search box's KeyDown event. Enter searches at once,
                // and any other key restarts the timer, so an automatic query runs only once
                // typing pauses.
                if (e.KeyCode == Keys.Return)
                {
                    if (ValidateSearchString(SearchTextBox.Text))
                    {
                        DrugAllergyListView_Fill();
                    }
                }
                else
                {
                    // Restart timer
                    this._autoseachTimer.Stop();
                    this._autoseachTimer.Start();
                }
            }
            catch (Exception ex){
                // Read failures raised through Fill are shown here instead of escaping the key
                // event.
                MessageBox.Show(ex.Message, "Allergy Search");
            }
        }

        /// <summary>
        /// Selects the part of Fulltext the user did not type. For "Starts With", typed "asp" and
        /// full "aspirin" give start 3 and length 4, selecting "irin". "Ends With" starts at 0 with
        /// the same length.
        /// </summary>
        private void SearchTextBox_DefineSelection ()
        {
            // select just the added search strings
            Int32 inpSize = TypedText.Length;
            Int32 fullSize = Fulltext.Length;
            if (Options.CheckStartsWith)
                SearchTextBox.SelectionStart = inpSize;
            else if (Options.CheckEndsWith)
                SearchTextBox.SelectionStart = 0;
            else
            { // contains, select everything up to and after the input string
                var lowerCase = Fulltext.ToLower();
                var typedPos = lowerCase.IndexOf(TypedText.ToLower());
                // For "Contains", the selection begins just after the first case-insensitive
                // occurrence of the typed text.
                SearchTextBox.SelectionStart = typedPos + inpSize;
            }
            // The length is the full length minus the typed length, or 0 when Fulltext is empty.
            SearchTextBox.SelectionLength =
                fullSize > 0
                    ? (fullSize - inpSize)
                    : 0;
            SearchTextBox.Select();
        }

        private void SearchTextBox_Adjust ()
        {
            // Only HiTextHiRec shows the suggested Fulltext, with AllowManualChange off during the
            // change. Every other listed state restores TypedText.
            switch (State)
            {
                case eViewState.LowTextLowRec:
                case eViewState.LowTextHiRec:
                    // not permitted to modify, restore typed text
                    SearchTextBox.Text = TypedText;
                    break;
                case eViewState.Undefined:
                case eViewState.HiTextLowRec:
                    // user ok to modify, leave full text as is
                    SearchTextBox.Text = TypedText;
                    break;
                case eViewState.HiTextHiRec:
                    // show matching suggestion, advance and hilite rest
                    AllowManualChange = false;
                    SearchTextBox.Text = Fulltext;
                    AllowManualChange = true;
                    break;
                case eViewState.HiTextHiRecManual:
                    // user typed override fullname in list, empty descr
                    SearchTextBox.Text = TypedText;
                    AllowManualChange = true;
                    break;
            }
            // OK is enabled exactly when a row is selected.
            buttonOK.Enabled = (DrugAllergyListView.SelectedItems.Count > 0);
        }

        /// <summary>
        /// Attached to TextChanged but empty, so text changes alone never search.
        /// </summary>
        private void DrugAllergyListView_Update (object sender, EventArgs e)
        {
            
        } 

        /// <summary>
        /// Runs one search and fills the list. Each record becomes a row with the description, the
        /// image, the type in the second column and the record in Tag. Returns the record count,
        /// which is also shown in labelRowCount.
        /// </summary>
        private Int32 DrugAllergyListView_Fill ()
        {			
			try
            {
                Int32 recCnt = 0;
                this.Cursor = Cursors.WaitCursor;
				DrugAllergyListView.BeginUpdate();
				DrugAllergyListView.Items.Clear();
                // This assignment queries the database, and its exceptions go to the catch below.
                Options = null;
                if (this.DrugAllergyRecords != null)
                {
                    recCnt = this.DrugAllergyRecords.Count;
                    for (Int32 recCtr = 0; recCtr < recCnt; ++recCtr)
                    {
                        DrugAllergyRecord record = DrugAllergyRecords[recCtr] as DrugAllergyRecord;
                        ListViewItem item = new ListViewItem(record.AllergyDescription);
                        item.Tag = record; // tag id to row
                        item.ImageIndex = record.ImageIndex;
                        item.SubItems.Add(record.AllergyType);
                        this.DrugAllergyListView.Items.Add(item);
                    }
                    this.NameColumn.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
                    // The second column takes the remaining width, e.g. a 507-pixel list with a
                    // 150-pixel first column gives 355.
                    this.DescriptionColumn.Width = this.DrugAllergyListView.Width - this.NameColumn.Width - 2;
                    // Selecting the first row raises SelectedIndexChanged, which enables OK.
                    if (recCnt > 0)
                        this.DrugAllergyListView.Items[0].Selected = true;
                    // The list is shown even for zero records. labelNoResults is set only by
                    // DrugAllergyListView_Adjust, not here.
                    this.DrugAllergyListView.Visible = true;
                }
				this.DrugAllergyListView.EndUpdate();
                this.labelRowCount.Text = "Rows = " + recCnt;
                this.Cursor = Cursors.Default;
                return recCnt;
			}
            catch (Exception ex)
            {
                // The list drawing and the cursor are restored here before the exception is
                // passed on to the caller.
                this.DrugAllergyListView.EndUpdate();
                this.Cursor = Cursors.Default;
                throw ex;
            }
		}

        private void DrugAllergyListView_SelectedIndexChanged (object sender, EventArgs e)
        {
            buttonOK.Enabled = (DrugAllergyListView.SelectedItems.Count > 0);
            Int32 selCnt = DrugAllergyListView.SelectedItems.Count;
        }

        private void DrugAllergyListView_KeyDown (object sender, KeyEventArgs e)
        {
            switch (e.KeyCode) {
				case Keys.Return:
					// Enter in the list takes the same path as clicking OK, and Handled stops
					// further processing of the key.
					this.buttonOK_Click(buttonOK, null);
					e.Handled = true;
					break;
			}

        }
        private void DrugAllergyListView_KeyPress (object sender, KeyPressEventArgs e)
        {
        }

        /// <summary>
        /// Undefined, LowTextLowRec, LowTextHiRec and HiTextLowRec hide and empty the list.
        /// HiTextHiRec sizes the columns and shows it.
        /// </summary>
        private void DrugAllergyListView_Adjust ()
        {
            switch (State)
            {
                case eViewState.Undefined:
                case eViewState.LowTextLowRec:
                case eViewState.LowTextHiRec:
                case eViewState.HiTextLowRec:
                    // display hidden and empty the control
                    this.DrugAllergyListView.Visible = false;
                    this.DrugAllergyListView.Items.Clear();
                    break;
                case eViewState.HiTextHiRec:
                    this.NameColumn.AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent);
                    this.DescriptionColumn.Width = this.DrugAllergyListView.Width - this.NameColumn.Width - 2;
                    // Needs at least one row, since Items[0] throws on an empty list.
                    this.DrugAllergyListView.Items[0].Selected = true;
                    this.DrugAllergyListView.Visible = true;
                    break;
            }
            // The Fulltext setter ignores this empty string and takes the selected row's text, or
            // TypedText when the list was just emptied.
            Fulltext = string.Empty;
            // The no-results label shows exactly when the list is hidden.
            labelNoResults.Visible = !this.DrugAllergyListView.Visible;
        }

        private void DrugAllergyListView_DoubleClick (object sender, EventArgs e)
        {
            // A double-click goes through the OK path, including its selection check.
            buttonOK_Click(sender, e);
        }

        public void DialogSpace_MouseMove (object sender, MouseEventArgs e)
        {
            if (Drag)
            {
                Point newPoint = new Point();
                // Moves the form by the mouse's offset from the drag start. A start of (5,200) and
                // a mouse at (15,205) move it 10 right and 5 down. Because the form moves along,
                // the next offset is again measured from that start.
                newPoint.X = this.Location.X + (e.X - StartPoint.X);
                newPoint.Y = this.Location.Y + (e.Y - StartPoint.Y);
                this.Location = newPoint;
            }
        }

        public void DialogSpace_MouseUp (object sender, MouseEventArgs e)
        {
            // Capture, taken on MouseDown so moves keep arriving outside the box, is released when
            // the drag ends.
            if (Drag)
            {
                Drag = false;
                DialogSpace.Capture = false;
            }
        }

        public void DialogSpace_MouseDown (object sender, MouseEventArgs e)
        {
            // Only a press on the border band starts a drag.
            if (HitDialogBorder(e.Location))
            {
                StartPoint = new Point(e.X, e.Y);
                Drag = true;
                DialogSpace.Capture = true;
            }
        }

        private bool HitDialogBorder(Point pt)
        {
            // The group box rectangle shrinks by 12 pixels per side, and a point outside it counts
            // as border. With the box at (0,0) and 543x417, (5,200) is on the border and (100,100)
            // is not.
            var rec = new Rectangle(DialogSpace.Location, DialogSpace.Size);
            rec.Inflate(-12, -12);
            return !rec.Contains(pt);
        }

        private void buttonOK_Click (object sender, EventArgs e)
        {			
            // Without a selection a message is shown and the dialog stays open.
            if (DrugAllergyListView.SelectedItems.Count > 0)
            {
                OnSelectAllergenOk();
            }
            else
            {
                MessageBox.Show("You did not make a selection", "Allergy Selection");
            }
        }

        private void buttonCancel_Click (object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel; // self close
        }

        /// <summary>
        /// when time out elapses, initiate db read for records
        /// that meet search criteria
        /// </summary>
        private void OnAutoSearchTimer (object sender, EventArgs e)
        {
            try
            {
                // Stopped first so no tick arrives during a slow query. A search runs only for at
                // least 3 characters that differ from both the stored SearchStr and its
                // round-tripped form, so text already searched, doubled apostrophes included, is
                // not queried again.
                _autoseachTimer.Stop();
                if (SearchTextBox.Text.Length > 2 &&
                    _Options.SearchStr != SearchTextBox.Text &&
                    _Options.SearchStr != UnEscapeString(EscapeSpecialChars(SearchTextBox.Text)))
                {
                    if (!ValidateSearchString(SearchTextBox.Text))
                    {
                        _autoseachTimer.Stop();
                        return;
                    }
                    DrugAllergyListView_Fill();
                }
                // Reached only without an exception. Any failure is swallowed by the empty catch
                // and leaves the timer stopped until a key press or a filter change starts it
                // again.
                _autoseachTimer.Start();
            }
            catch (Exception){}
        }

        private void OnFilterChanged(object sender, EventArgs e)
        {
            #region OnFilterChanged Error Handler
            try
            {
                SearchTextBox.Focus();
                // Runs on every check box and radio button change. A radio switch raises
                // CheckedChanged on both buttons, so it can run two queries. Fewer than 3
                // characters means no query.
                if (SearchTextBox.Text.Length < 3)
                    return; // don't query till we have at least 3
                if (!ValidateSearchString(SearchTextBox.Text))
                    return;
                // The timer is stopped around the query and restarted afterwards, or in the catch
                // once the error is shown.
                _autoseachTimer.Stop();
                DrugAllergyListView_Fill();
                _autoseachTimer.Start();
            }
            catch (Exception ex)
            {
                // Prevent releasing exception to process handler!
                MessageBox.Show(ex.Message, "Allergy Search");
                _autoseachTimer.Start();
            }
            #endregion OnFilterChanged Error Handler
        }

        public bool ValidateSearchString(string sString)
        {
            try
            {
                // Every string passes, since the try body returns true without checking anything.
                return true;
            }
            catch (Exception ex)
            {
                _autoseachTimer.Stop();
                MessageBox.Show(ex.Message, "Allergy Search");
                return false;
            }
        }

        public void ValidateStringCharacters(string sItemName, string sString)
        {
            // Throws for empty or whitespace-only input, then for the first of the 16 listed
            // characters found, naming both the item and the character.
            if (sString.Trim() == string.Empty)
                throw new Exception(sItemName + " cannot be empty.");
            foreach (char ch in sString)
            {
                switch (ch)
                {
                    case '\"':
                    case '#':
                    case '%':
                    case '&':
                    case '*':
                    case '+':
                    case '/':
                    case ':':
                    case '<':
                    case '>':
                    case '?':
                    case '@':
                    case '\\':
                    case '{':
                    case '|':
                    case '}':
                        throw new Exception(sItemName + " cannot contain the special character \"" + ch + "\".");
                }
            }
        }

        public string UnEscapeString(string sBuffer)
        {
            // Turns EscapeSpecialChars' placeholders back into text: 1 becomes two apostrophes, 2
            // a backslash, 3 a comma, and every other character is copied. Empty input is returned
            // as is.
            if (sBuffer == string.Empty)
                return sBuffer;
            string rtnStr = string.Empty;
            foreach (char ch in sBuffer)
            {
                switch ((Int32)ch)
                {
                    case 1:
                        rtnStr = rtnStr + "\'\'";
                        break;
                    case 2:
                        rtnStr = rtnStr + "\\";
                        break;
                    case 3:
                        rtnStr = rtnStr + ",";
                        break;
                    default:
                        rtnStr = rtnStr + ch;
                        break;
                }
            }
            return rtnStr;
        }

        public string EscapeSpecialChars(string sBuffer)
        {
            // Replaces apostrophe, comma and backslash with the control characters 1, 3 and 2, and
            // passes existing 1 to 3 through. A tab or any other character outside 32 to 126, such
            // as an accented letter, becomes a space.
            string returnString = string.Empty;
            foreach (char ch in sBuffer)
            {
                switch ((int)ch)
                {
                    case 1:
                    case 2:
                    case 3:
                        returnString = returnString + ch;
                        break;
                    case 39:
                        returnString = returnString + (char)1;
                        break;
                    case 44:
                        returnString = returnString + (char)3;
                        break;
                    case 92:
                        returnString = returnString + (char)2;
                        break;
                    default:
                        // Replace unknown/blank
                        if (ch < 32 || ch > 126)
                        {
                            // CR and LF are kept and fall through to be copied.
                            if (ch != 13 && ch != 10)
                            {
                                returnString = returnString + " ";
                                continue;
                            }
                        }
                        // pass through
                        returnString = returnString + ch;
                        break;
                }
            }
            return returnString;
        }
    }
}
