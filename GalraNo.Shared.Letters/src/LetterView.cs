/*
 * Runs a dialog for editing a letter's export header. Fields picked from a data-repository tree
 * are inserted into a TX Text Control editor as non-editable, deletable «alias» text fields, and
 * the letter's ExportHeader and AliasTokenTable lists are kept in step with them. Load binds the
 * existing header under the IsLoading guard, and editor changes and deletions set IsDirty. OK,
 * Cancel or closing the window then decide whether to save. Saving rebuilds both lists from the
 * fields now in the editor plus the fields found in the letter body, then stores the letter
 * through DataRepositoryProcess and LetterRepository.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Shared.Letters;
using GalraNo.Epm.Components.Images;

using GalraNo.Shared.Letters;
using TXTextControl;

namespace GalraNo.Shared.Letters
{
    internal partial class LetterView : Form
    {
        /// <summary>
        /// Context menu with a single Delete item, filled by CreateDeleteMenu during Load and shown
        /// on right-click over a selected text field.
        /// </summary>
        ContextMenuStrip _DeleteMenuStrip = new ContextMenuStrip();
        /// <summary>
        /// Set by the OK and Cancel handlers after their action succeeds, so FormClosing does not
        /// run the save prompt a second time; SaveHeaderData clears it while saving.
        /// </summary>
        bool mbIsClosingViaCommandButton;
	/// <summary>
	/// Character position of the editor's caret, captured when the editor loses focus, such as when
	/// the user moves to the tree; double-click insertion puts the field at this spot.
	/// </summary>
	int curTxtPos;
	
	private Letter CurrentLetter { get; set; }
        /// <summary>
        /// Set once the user changes the editor after loading; OK and Cancel only try to save while
        /// it is set.
        /// </summary>
        private bool IsDirty { get; set; }
        /// <summary>
        /// Suppresses the Changed handler while Load binds existing fields, so binding does not
        /// count as a user edit.
        /// </summary>
        private bool IsLoading { get; set; }
        /// <summary>
        /// Track the text field the caret is in, as reported by the TextFieldEntered and
        /// TextFieldLeft events; DeleteHeaderFields and the right-click menu act on it.
        /// </summary>
        private bool TextFieldIsSelected { get; set; }
        private TextField SelectedTextField { get; set; }
        private ContextMenuStrip DeleteMenuStrip
        {
            get { return _DeleteMenuStrip; }
            set { _DeleteMenuStrip = value; }
        }

	/// <summary>
	/// Letter is a class here, since its properties are assigned through CurrentLetter, so
	/// additions and deletions made on this form stay on the caller's object even when the user
	/// declines to save.
	/// </summary>
	public LetterView(ref Letter letter)
        {
            this.InitializeComponent();

            if (letter == null)
            {
                throw new ArgumentNullException("letter", "The letter cannot be null.");
            }

            this.CurrentLetter = letter;
        }

        private void LetterView_Load(object sender, EventArgs e)
        {
            // IsLoading is raised before any field is bound and lowered only after IsDirty is
            // reset, so the Changed events fired by binding never leave the form dirty.
            this.IsLoading = true;

            this.SetFormProperties();

            // Both lists are created when missing because the add, delete and reconcile paths use
            // them without null checks.
            if (this.CurrentLetter.AliasTokenTable == null)
            {
                this.CurrentLetter.AliasTokenTable = new List<Utilities.AliasToken>();
            }

            if (this.CurrentLetter.ExportHeader == null)
            {
                this.CurrentLetter.ExportHeader = new List<DataRepositoryModel>();
            }

            this.CreateDeleteMenu();
            this.LoadControlData();

            this.IsDirty = false;
            this.IsLoading = false;
        }

        private void LetterView_FormClosing(object sender, FormClosingEventArgs e)
        {
            // A close started by OK or Cancel has already been handled; any other close, such as
            // the title-bar button, runs the Cancel logic and the form stays open if that save
            // fails.
            if (this.mbIsClosingViaCommandButton == true)
            {
                return;
            }

            if (!this.ProcessCancelAction())
            {
                e.Cancel = true;
            }
        }

        private void _txTextControl_DragEnter(object sender, DragEventArgs e)
        {
            // Move is offered for any payload here; the drop handler does the filtering.
            e.Effect = DragDropEffects.Move;
        }

        private void _txTextControl_DragOver(object sender, DragEventArgs e)
        {
            e.Effect = DragDropEffects.Move;
        }

        private void _txTextControl_DragDrop(object sender, DragEventArgs e)
        {
            // Only TreeNode payloads are accepted; drop coordinates arrive in screen pixels and
            // are converted to editor client pixels before insertion.
            if (!e.Data.GetDataPresent(typeof(TreeNode)))
            {
                return;
            }

            TreeNode node = (TreeNode)e.Data.GetData(typeof(TreeNode));
            Point pt = this.txExportHeaderTab.PointToClient(new Point(e.X, e.Y));

            this.AddTreeNodeToTxControl(node, pt, true);
            e.Effect = DragDropEffects.None;
        }
        
        private void ContextMenuStrip_MouseLeave(object sender, EventArgs e)
        {
            this.ContextMenuStrip.Hide();
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            if (this.ProcessCancelAction())
            {
                // The flag is set only after the action succeeds, because SaveHeaderData clears it
                // while saving.
                this.mbIsClosingViaCommandButton = true;
                this.Close();
            }
        }

        private void btnOK_Click(object sender, EventArgs e)
        {
            if (this.ProcessOkAction())
            {
                this.mbIsClosingViaCommandButton = true;
                this.Close();
            }
        }
        
        private void LetterView_MouseUp(object sender, MouseEventArgs e)
        {
        }

        private void DataMenu_Click(object sender, EventArgs e)
        {
            // Builds a field without an ID (0) from the menu item text, e.g. "Amount" becomes
            // «Amount»; it is not added to ExportHeader here, and ReconcileHeaderTextFields later
            // resolves its field number by alias.
            var senderToolStripMenuItem = (ToolStripMenuItem)sender;
            string displayName = senderToolStripMenuItem.Text.Trim();
            if (!string.IsNullOrEmpty(displayName))
            {
                displayName = "«" + displayName + "»";
                var _textField = new TextField(displayName);
                _textField.ShowActivated = true;
                _textField.DoubledInputPosition = true;
                _textField.Editable = false;
                _textField.Deleteable = true;
                txExportHeaderTab.TextFields.Add(_textField);
            }
            this.txExportHeaderTab.ContextMenuStrip.Hide();
        }

        private void drTree_DoubleClick(object sender, EventArgs e)
        {
            // Only leaf nodes are inserted. The point is ignored because isDragged is false, so
            // the field goes to the caret position saved in curTxtPos.
            TreeNode node = this.drTree.SelectedNode;

            if (node != null && node.Nodes.Count == 0)
            {
                Point pt = new Point(0, 0);
                this.AddTreeNodeToTxControl(node, pt, false);
            }
        }

private void txExportHeaderTab_Leave(object sender, EventArgs e)
        {
            curTxtPos = txExportHeaderTab.InputPosition.TextPosition;
        }

        private void DeleteMenuStrip_Click(object sender, EventArgs e)
        {
            // The cast assumes the click came from the mouse; only the left button deletes.
            var _mouseEvent = (MouseEventArgs)e;
            if (_mouseEvent.Button == MouseButtons.Left)
            {
                this.DeleteHeaderFields();
                this.DeleteMenuStrip.Hide();
                this.IsDirty = true;
            }
        }

        private void txExportHeaderTab_TextFieldEntered(object sender, TextFieldEventArgs e)
        {
            this.TextFieldIsSelected = true;
            this.SelectedTextField = e.TextField;
            this.Refresh();
        }

        private void txExportHeaderTab_TextFieldLeft(object sender, TextFieldEventArgs e)
        {
            this.TextFieldIsSelected = false;
            this.SelectedTextField = null;
        }

        private void txExportHeaderTab_Changed(object sender, EventArgs e)
        {
            if (this.IsLoading)
            {
                return;
            }
            this.IsDirty = true;
        }

        private void txExportHeaderTab_MouseUp(object sender, MouseEventArgs e)
        {
            // Right-click shows the Delete menu at the mouse point only while the caret is in a
            // text field; otherwise any open menu is hidden.
            if ((e.Button == MouseButtons.Right))
            {
                if (this.TextFieldIsSelected)
                {
                    this.DeleteMenuStrip.Show(this.txExportHeaderTab, new Point(e.X, e.Y));
                }
                else
                {
                    this.DeleteMenuStrip.Hide();
                }
            }
        }

        private void _txTextControl_KeyUp(object sender, KeyEventArgs e)
        {
            // Delete and Backspace mark the letter dirty and also remove the selected field, if
            // any, from ExportHeader and from the editor.
            if (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)
            {
                this.IsDirty = true;
                this.DeleteHeaderFields();
            }
        }

        private void SetFormProperties()
        {
            // Appends the letter name to the designer caption, e.g. "Export Header for " plus
            // "Invoice".
            this.Text += this.CurrentLetter.Name;
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.CenterToParent();

            var _imgObj = new PictureBox();
            MITAREXImages.SetupImage(ref _imgObj, "LETTERS");
            Icon = Icon.FromHandle(((Bitmap)_imgObj.Image).GetHicon());

            this.btnOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.btnCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            this.drTree.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Right;
            this.txExportHeaderTab.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.MinimizeBox = false;
        }

        private void CreateDeleteMenu()
        {
            this.DeleteMenuStrip.Items.Add("Delete");
            this.DeleteMenuStrip.Click += new EventHandler(DeleteMenuStrip_Click);
        }
private void BindLetterHeaderData() 
{ 
            if (this.CurrentLetter.ExportHeader.Count > 0)
            {
            // Each stored entry becomes a field with its FieldNumber as ID and a trailing newline,
            // so entries show one per line in stored order; Convert.ToInt32 throws on a
            // non-numeric FieldNumber, and that exception would surface from Load.
            foreach (var _tag in this.CurrentLetter.ExportHeader)
            {
 
var _alias = _tag.DisplayName.Trim();
_alias = "«" + _alias + "»";
var _field = new TextField();
_field.ID = Convert.ToInt32(_tag.FieldNumber);
_field.Text = (_alias + System.Environment.NewLine);
_field.ShowActivated = true;
_field.DoubledInputPosition = true;
_field.Editable = false;
_field.Deleteable = true;
txExportHeaderTab.TextFields.Add(_field);
            } 

            }
        }

        private void DeleteHeaderFields()
        {
            // Removes the first ExportHeader entry whose FieldNumber equals the field ID as text,
            // e.g. ID 42 matches "42". A field with ID 0 matches nothing here. AliasTokenTable is
            // left as is until ReconcileHeaderTextFields rebuilds it at save.
            if (this.SelectedTextField != null)
            {
                var _id = this.SelectedTextField.ID.ToString();
                var list = this.CurrentLetter.AliasTokenTable.Where(s => s.Alias == this.SelectedTextField.Text.Replace("«", "").Replace("»", "").Replace(System.Environment.NewLine, "").Trim() && s.Source == "header");
                int listCount = list.Count();
                var _export = this.CurrentLetter.ExportHeader.Where(x => x.FieldNumber == _id).FirstOrDefault();
                if (_export != null)
                {
                    this.CurrentLetter.ExportHeader.Remove(_export);
                }
                this.txExportHeaderTab.TextFields.Remove(this.SelectedTextField);
                this.TextFieldIsSelected = false;
                this.SelectedTextField = null;
                this.IsDirty = true;
            }
        }

        private void LoadControlData()
        {
            string key = string.Empty;

            // Chooses the tree's load key: a type containing FTBDGT loads under exactly that key,
            // a type that parses as a GUID loads with an empty key, and any other type, e.g.
            // "ABC", is used as is.
            if (this.CurrentLetter.Letter_Type.Contains("FTBDGT"))
            {
                key = "FTBDGT";
            }
            else
            {
                Guid _type;
                if (!Guid.TryParse(this.CurrentLetter.Letter_Type, out _type))
                {
                    key = this.CurrentLetter.Letter_Type;
                }
            }

            this.drTree.Load(key);

            // Type and description are shown read-only; only the header fields can be edited.
            this.tbType.Text = this.CurrentLetter.Letter_Type;
            this.tbType.Enabled = false;

            this.tbDescription.Text = this.CurrentLetter.Description;
            this.tbDescription.Enabled = false;
            this.BindLetterHeaderData();
        }

        private bool SaveHeaderData()
        {
            // Returns true, letting the form close, when the editor was never created. Otherwise
            // reconcile, template save and UpdateLetter run in that order, each only if the
            // previous step succeeded, and any failure shows a message and returns false.
            Letter letter = this.CurrentLetter;
            bool gotData = false;
            bool okToClose = true;
            LetterRepository repo = new LetterRepository();
            this.mbIsClosingViaCommandButton = false;

            if (this.txExportHeaderTab.Created == true)
            {
                var _dataProces = new DataRepositoryProcess(Helper.MISC, null);
                var _textField = new TextField();
                gotData = this.ReconcileHeaderTextFields(ref repo);
                if (gotData)
                {
                    gotData = _dataProces.SaveLetterTemplate(this.CurrentLetter);
                }

                if (gotData)
                {
                    bool success = repo.UpdateLetter(ref letter);
                    if (!success)
                    {
                        MessageBox.Show(@"GalraNo.Shared.Letters - The attempt to save the letter has failed.");
                        okToClose = false;
                    }
                    else
                    {
                        okToClose = true;
                    }
                }
                else
                {
                    MessageBox.Show(@"GalraNo.Shared.Letters - The attempt to save the letter has failed.");
                    okToClose = false;
                }
            }

            return okToClose;
        }

        private bool ProcessCancelAction()
        {
	bool returnOk = true;
            try
            {
		
                // Saves only when there are changes and the user answers Yes; No or a clean form
                // returns true and closes without saving. An exception is reported and still
                // returns true, so the form closes.
                if (this.IsDirty && MessageBox.Show("Do you want to save the changes to the Export Header ?", "Save Letter?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) == DialogResult.Yes)
                {
                returnOk = this.SaveHeaderData();
                }
            }
            catch (Exception ex)
            {
returnOk = true;
                Helper.MISC.MMErrorMsg(ex, "", "");
            }
return returnOk;
        }

        private bool ProcessOkAction()
        {
	bool returnOk = true;
            try
            {
                // OK saves without asking; a clean form closes at once.
                if (this.IsDirty)
                {
returnOk = this.SaveHeaderData();
                }
            }
            catch (Exception ex)
            {
returnOk = true;
                Helper.MISC.MMErrorMsg(ex, "", "");
            }

return returnOk;
        }
	private bool TextFieldAdded(Point pt, String _alias, String _fldNbr, bool isDragged, out TextField oTextField)
{ 
bool _ok = false;

// The field text is «alias» plus a newline, matching BindLetterHeaderData, so reconciliation can
// strip both back off to find the alias.
_alias = "«" + _alias + "»";
var _textField = new TextField(_alias + System.Environment.NewLine );
_textField.ID = Convert.ToInt32(_fldNbr);
// The editor takes focus and switches to overwrite mode before the input position is placed.
this.txExportHeaderTab.Select();
        	this.txExportHeaderTab.CaretWidth = 2;
        	txExportHeaderTab.InsertionMode = InsertionMode.Overwrite;
if(isDragged == true)
{
Graphics g = this.txExportHeaderTab.CreateGraphics();
// TX Text Control positions are in twips, 1440 per inch. The ratio is truncated to an integer:
// 1440/96 gives 15 at 96 DPI, so a drop at client x 20 lands at twip 300 plus the horizontal
// scroll offset.
int dpiRatio = (int) (1440.0f / g.DpiX); //convert pixels into TX Text Control Twips
                            int x = (pt.X * dpiRatio) + this.txExportHeaderTab.ScrollLocation.X;
                            int y = (pt.Y * dpiRatio) + this.txExportHeaderTab.ScrollLocation.Y;

Point _pt = new Point(x, y);
                        this.txExportHeaderTab.InputPosition = new InputPosition(_pt);
}
else
{
// Non-drag insertion reuses the caret position saved when the editor last lost focus; it is 0 if
// the editor has not yet lost focus.
this.txExportHeaderTab.InputPosition = new InputPosition(this.curTxtPos);
}
            _textField.ShowActivated = true;
            _textField.DoubledInputPosition = true;
            _textField.Editable = false;
            _textField.Deleteable = true;
            // The flag is the result of TextFields.Add; the field is handed back either way so the
            // caller can retry with it.
            _ok = this.txExportHeaderTab.TextFields.Add(_textField);

oTextField = _textField;
return _ok;

}

        private void AddTreeNodeToTxControl(TreeNode node, Point pt, bool isDragged = true)
        {
            // The node's Tag must be a DataRepositoryModel, or this cast throws. The query in w is
            // deferred, so it is evaluated after the field is inserted, against the table as it is
            // then.
            DataRepositoryModel _tag = (DataRepositoryModel)node.Tag;
            string _alias = node.Text;
            bool _ok = false;
            Utilities.AliasToken _aliasToken = new Utilities.AliasToken();
            var w = this.CurrentLetter.AliasTokenTable.Where(s => s.Alias == _alias && s.Token.ToLower() == _tag.ColumnToken.ToLower());
            _aliasToken.FieldNumber = _tag.FieldNumber;
            _aliasToken.Alias = _alias;
            _aliasToken.Token = _tag.ColumnToken.ToLower();
            _aliasToken.Source = "header";
            if (!string.IsNullOrEmpty(_alias))
            {
                TextField _textField;
                // Insertion is tried at the given point, then once more with the point one pixel
                // lower, and finally with the selection start set to -1, reusing the field built
                // by the second attempt.
                _ok = this.TextFieldAdded(pt, _alias, _tag.FieldNumber, isDragged, out _textField);
                if (!_ok)
                {
                    pt = new Point(pt.X, pt.Y + 1); ;
                    _ok = this.TextFieldAdded(pt, _alias, _tag.FieldNumber, isDragged, out _textField); 
                }

                if (!_ok)
                {
                    this.txExportHeaderTab.Selection.Start = -1;
                    _ok = this.txExportHeaderTab.TextFields.Add(_textField);
                }

                if (_ok == true)
                {
                    _ok = false;

                    // Add It If It Dosen't Exist
                    if (w.Count() <= 0)
                    {
                        var _data = this.CurrentLetter.AliasTokenTable.Where(s => s.Alias == _textField.Text.Replace("«", "").Replace("»", "").Replace(System.Environment.NewLine, "").Trim());
                        if (_data.Count() <= 0)
                        {
                            this.CurrentLetter.AliasTokenTable.Add(_aliasToken);
                            _ok = true;
                        }
                    }

                    this.CurrentLetter.ExportHeader.Add(_tag);
                }
            }
        }
        
        private bool ReconcileHeaderTextFields(ref LetterRepository repos)
        {
	bool returnOk = true;
            // Collects the wanted field numbers. Fields with an ID use it; others are matched by
            // their stripped text against the current alias table, falling back to "0". This must
            // happen before the table is cleared below.
            List<string> _fieldNumbers = new List<string>();
            List<string> _letterBodyfieldnumbers = new List<string>();
            // Snapshots of both lists let the catch block put the letter back as it was if any
            // step throws.
            var _savedAliasTokens = new List<Utilities.AliasToken>(CurrentLetter.AliasTokenTable);
            var _savedExportHeader = new List<DataRepositoryModel>(CurrentLetter.ExportHeader);

            try
            {
                foreach (TextField field in txExportHeaderTab.TextFields)
                {
                    if (field.ID > 0)
                    {
                        _fieldNumbers.Add(field.ID.ToString());
                    }
                    else
                    {
var _fieldnumber =  this.CurrentLetter.AliasTokenTable.Where(w => w.Alias.Trim() == field.Text.Replace("«", "").Replace("»", "").Replace(System.Environment.NewLine, "").Trim()).Select(x => x.FieldNumber).FirstOrDefault(); 
int _intFieldNumber = 0; 
_intFieldNumber = int.TryParse(_fieldnumber, out _intFieldNumber) ? _intFieldNumber : 0; 
_fieldNumbers.Add(_intFieldNumber.ToString()); 
                    }
                }

		// Field numbers used in the letter body are added too. They are read before the alias
		// table is cleared because CurrentLetterBodyFieldNumbers maps names through that table.
		_letterBodyfieldnumbers = CurrentLetterBodyFieldNumbers();	
		if(_letterBodyfieldnumbers.Count > 0)
		{
                _fieldNumbers.AddRange(_letterBodyfieldnumbers);
		}

                // From here both lists are rebuilt from the repository result; with no field
                // numbers at all they stay empty.
                CurrentLetter.AliasTokenTable.Clear();
                CurrentLetter.AliasTokenTable.TrimExcess();

                CurrentLetter.ExportHeader.Clear();
                if (_fieldNumbers.Count() > 0)
                {
// Duplicates are removed before the lookup, e.g. ["7","7","12"] becomes ["7","12"], so each
// repository model yields one header token.
_fieldNumbers = _fieldNumbers.Distinct().ToList();
var _exportHeaderInDB = repos.GetDataRepositoryModelById(_fieldNumbers);
                _exportHeaderInDB.ForEach(x => { 
                CurrentLetter.AliasTokenTable.Add(new Utilities.AliasToken(x.FieldNumber.Trim(), x.DisplayName.Trim(), x.ColumnToken.ToLower().Trim(), "header"));
});

// Body field tokens are switched to the "editor" source. A body number missing from the repository
// result leaves _aliasToken null, and the exception that follows sends control to the catch, which
// restores the snapshots and returns false.
foreach(var fNo in _letterBodyfieldnumbers)
{
    var _aliasToken = CurrentLetter.AliasTokenTable.Where(y => y.FieldNumber == fNo).FirstOrDefault();
    CurrentLetter.AliasTokenTable.RemoveAll(w => w.FieldNumber == fNo);
    CurrentLetter.AliasTokenTable.Add(new Utilities.AliasToken(_aliasToken.FieldNumber.Trim(), _aliasToken.Alias.Trim(), _aliasToken.Token.ToLower().Trim(), "editor"));
}

                    // The export header follows the order of the text fields in the editor. A
                    // field with no match by ID or display name in the repository result is skipped.
                    foreach (TextField field in this.txExportHeaderTab.TextFields)
                    {
                        var _model = _exportHeaderInDB.Where(x => x.FieldNumber == field.ID.ToString()).FirstOrDefault()
                            ?? _exportHeaderInDB.Where(x => x.DisplayName.Trim() == field.Text.Replace("«", "").Replace("»", "").Replace(System.Environment.NewLine, "").Trim()).FirstOrDefault();
                        if (_model != null)
                        {
                            this.CurrentLetter.ExportHeader.Add(_model);
                        }
                    }
                }

                returnOk = true;
            }
            catch (Exception ex)
            {
                CurrentLetter.AliasTokenTable.Clear();
                CurrentLetter.AliasTokenTable.AddRange(_savedAliasTokens);
                CurrentLetter.ExportHeader.Clear();
                CurrentLetter.ExportHeader.AddRange(_savedExportHeader);
                Helper.MISC.MMErrorMsg(ex, "", "");
                returnOk = false;
            }
        return returnOk;
        }

/// <summary>
/// Scans LetterBody for the text between each \*\txfieldtext and \*\txfieldend marker, dropping
/// braces, ampersands and spaces, e.g. " {amount} " gives "amount". The body is cut after each end
/// marker so the next search finds the following pair. A null body makes IndexOf throw, and the
/// empty list is returned.
/// </summary>
private List<string> CurrentLetterBodyFieldNumbers()
{
	int aStartSearchIndex = 0;
	int aEndSearchIndex = 0;
	String aFieldStart = @"\*\txfieldtext";
	String aFieldEnd = @"\*\txfieldend";
	String theFieldValue = "";
	String theDataFile = this.CurrentLetter.LetterBody;
	List<String> Fields = new List<string>();
	try
	{
		bool theLooop = false;
		while (theLooop == false)
		{
			aStartSearchIndex = theDataFile.IndexOf(aFieldStart);
			aEndSearchIndex = theDataFile.IndexOf(aFieldEnd);
			if (aStartSearchIndex != -1 && aEndSearchIndex != -1)
			{
				theFieldValue = theDataFile.Substring(aStartSearchIndex + aFieldStart.Length, aEndSearchIndex - aStartSearchIndex - aFieldStart.Length).Replace("{", "").Replace("}", "").Replace("&", "").Replace(" ","").Trim();
				Fields.Add(theFieldValue);
				theDataFile = theDataFile.Substring(aEndSearchIndex + aFieldEnd.Length);
			}
			else
			{
				theLooop = true;
			}
		}
// use the list of fields and get the fieldnumbers for the fields
// so that they can be used in ReconcileHeaderTextFields 
		var _fieldNumbers = this.CurrentLetter.AliasTokenTable.Where(w => Fields.Contains(w.Token)).Select(x => x.FieldNumber).Distinct().ToList();
		// Names are compared with tokens exactly as stored, and tokens are stored lower-cased, so
		// body names must match that case to yield a field number.
		Fields=_fieldNumbers;
	}
	catch {}
return Fields;
}
    }
}
