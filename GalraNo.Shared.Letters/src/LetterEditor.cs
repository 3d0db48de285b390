/*
 * Hosts a TX Text Control editor for one letter, with a data repository tree beside it whose nodes
 * become non-editable text fields wrapped in « and ». Load fills the control from the letter's RTF
 * body, may insert the letterhead image, applies the stored margins and runs token replacement,
 * with IsLoading holding back dirty tracking meanwhile. Edits, margin changes, field inserts and
 * field deletes set IsDirty and related flags, which Save, Ctrl+S and closing consult. SaveLetter
 * turns aliases back into tokens and stores the RTF body, creates the letter first in Create mode,
 * rebuilds the alias table from the fields left in the text, then writes the template and the
 * letter through repositories, deleting a newly created letter if a later step fails.
 */
#region using directives

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Epm.Components.Images;
using TXTextControl;
using Image = TXTextControl.Image;
using StatusBar = TXTextControl.StatusBar;
using MessageBox = System.Windows.Forms.MessageBox;
using Cursors = System.Windows.Forms.Cursors;

#endregion

namespace GalraNo.Shared.Letters
{
    /// <summary>
    ///     The editor form for working with a letter in the TextControl.
    /// </summary>
    public class LetterEditor : Form
    {
        /// <summary>
        /// Caret text position saved whenever the editor loses focus; a field added by
        /// double-clicking the tree is inserted here instead of at a mouse point.
        /// </summary>
        private int curTxtPos;

        /// <summary>
        ///     context menu strip for textfield delete.
        /// </summary>
        private ContextMenuStrip _DeleteMenuStrip = new ContextMenuStrip();

        /// <summary>
        ///     letter header dictionary
        /// </summary>
        private readonly Dictionary<string, string> letterHeader = new Dictionary<string, string>();

        #region Constructors and Destructors

        /// <summary>
        ///     Initializes a new instance of the <see cref="LetterEditor"/> class.
        /// </summary>
        public LetterEditor(ref Letter letter, EditMode mode)
        {
            // InitializeComponent must run first so that _txTextControl exists before its EditMode
            // is set.
            InitializeComponent();
            // The letter object is shared with the caller, but the ref argument itself is not
            // kept, so if a repository call taking ref swaps in a different Letter object, the
            // caller's variable does not see it.
            CurrentLetter = letter;
            _txTextControl.EditMode = mode;
        }

        /// <summary>
        ///     Initializes a new instance of the <see cref="LetterEditor"/> class.
        /// </summary>
        public LetterEditor(ref Letter letter)
        {
            InitializeComponent();
            CurrentLetter = letter;
            // Without a mode the editor opens as ReadAndSelect, so text can be selected but not
            // typed.
            _txTextControl.EditMode = EditMode.ReadAndSelect;
        }

        #endregion

        #region Properties

        /// <summary>
        ///     Gets or sets the current letter.
        /// </summary>
        /// <value>
        ///     The current letter type.
        /// </value>
        private Letter CurrentLetter { get; set; }

        /// <summary>
        ///     Gets or sets a value indicating whether this instance is dirty.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is dirty; otherwise, <c>false</c>.
        /// </value>
        private bool IsDirty { get; set; }

        /// <summary>
        ///     Gets or sets a value indicating whether this instance is loading.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is loading; otherwise, <c>false</c>.
        /// </value>
        private bool IsLoading { get; set; }

        /// <summary>
        ///     Gets or sets a value indicating whether this instance is field drag drop.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is field drag drop; otherwise, <c>false</c>.
        /// </value>
        private bool IsFieldDragDrop { get; set; }

        /// <summary>
        ///     Gets or sets a value indicating whether this instance is field delete.
        /// </summary>
        /// <value>
        ///     <c>true</c> if this instance is field delete; otherwise, <c>false</c>.
        /// </value>
        private bool IsFieldDelete { get; set; }

        /// <summary>
        ///     Gets or sets a value indicating whether [text field is selected].
        /// </summary>
        /// <value>
        ///     <c>true</c> if [text field is selected]; otherwise, <c>false</c>.
        /// </value>
        private bool TextFieldIsSelected { get; set; }

        /// <summary>
        ///     Gets or sets the selected text field.
        /// </summary>
        /// <value>
        ///     The selected text field.
        /// </value>
        private TextField SelectedTextField { get; set; }

        /// <summary>
        ///     Gets or sets the name of the template file.
        /// </summary>
        /// <value>
        ///     The name of the template file.
        /// </value>
        private string TemplateFileName { get; set; }

        /// <summary>
        ///     Gets or sets the delete menu strip.
        /// </summary>
        /// <value>
        ///     The delete menu strip.
        /// </value>
        private ContextMenuStrip DeleteMenuStrip
        {
            get
            {
                return _DeleteMenuStrip;
            }
            // Assigning a new strip after Load discards the Delete item and the Click subscription
            // that CreateDeleteMenu attached to the old one.
            set
            {
                _DeleteMenuStrip = value;
            }
        }

        /// <summary>
        /// Width in pixels of the screen that shows the form, read once by ScaleFormToResolution.
        /// </summary>
        private int ScreenResolutionWidth { get; set; }

        /// <summary>
        /// Editor width as 0.58125 of the screen width; OnResize also uses it as the x position of
        /// the tree, so the tree sits directly right of the editor.
        /// </summary>
        private int TxTEditorWidth { get; set; }

        /// <summary>
        /// Ratio of the editor width to 1116; it stays zero until the first resize after loading,
        /// and that zero is what triggers the one-time scaling. Example: a 1920-pixel screen gives
        /// an editor width of 1116 and a ratio of 1.0.
        /// </summary>
        private decimal ScalePercentage { get; set; }

        /// <summary>
        /// Result of the last SaveLetter call, readable by the caller; it is reset to false at the
        /// start of each save and is still false if the save stops early for missing header
        /// details.
        /// </summary>
        public bool IsSaveSucess { get; set; }

        /// <summary>
        /// Set by the caller; Create makes SaveLetter create the letter before updating it, and
        /// lets Load insert the letterhead when the template value is "12".
        /// </summary>
        public LettersList.LetterMode LetterEditorMode { get; set; }

        #endregion

        #region Methods

        /// <summary>
        ///     Saves the letter.
        /// </summary>
        private void SaveLetter()
        {
            // isNewLetter picks the create path, while newLetterCreated records that a row was
            // really created, so the update can be skipped and the creation rolled back on
            // failure.
            bool isNewLetter = false;
            bool newLetterCreated = false;
            IsSaveSucess = false;
            var letterRepository = new LetterRepository();
            // A second repository, used here only to write the letter's field template.
            var repos = new DataRepositoryProcess(Helper.MISC);
            Dictionary<List<string>, TextField> missedHeaderList = null;

            try
            {
                if ((LetterEditorMode == LettersList.LetterMode.Create))
                {
                    isNewLetter = true;
                }

                //// before saving the letter, reconcile the token values, set the letter header and other properties.
                ReplaceAliases();
                // tempLetter is the same object as CurrentLetter, held locally because the
                // repository calls take it by ref; it is assigned back at the end in case one of
                // them replaces the object.
                Letter tempLetter = CurrentLetter;

                //// create a new letter 
                if (isNewLetter)
                {
                    // A letter that already has a created date is not created again;
                    // newLetterCreated stays false, so the update path below runs instead.
                    if ((tempLetter.CreatedDate == "" || tempLetter.CreatedDate == null))
                    {
                        // Loads the letter type's default header rows into ExportHeader and the
                        // alias table; an empty result, including one caused by a caught lookup
                        // error, stops the save with IsSaveSucess still false.
                        missedHeaderList = GetDefaultHeaderDetails(ref tempLetter);
                        if (missedHeaderList.Count == 0)
                        {
                            MessageBox.Show("Letter Header Details not available.Cannot Proceed");
                            return;
                        }
                        newLetterCreated = letterRepository.CreateLetter(ref tempLetter, Utilities.CreateLetterMode.New);
                        IsSaveSucess = newLetterCreated;
                    }
                }

                // The reconciliation result replaces IsSaveSucess; the template write and the
                // update run only if it returned true.
                IsSaveSucess = ReconcileEditorTextFields(ref letterRepository);

                //// insert letter fields into the fields table.
                if (IsSaveSucess)
                {
                    // The template is written from CurrentLetter, so it uses the alias table that
                    // reconciliation has just rebuilt.
                    IsSaveSucess = repos.SaveLetterTemplate(CurrentLetter);
                }

                //// update the letter
                if (!newLetterCreated && IsSaveSucess)
                    IsSaveSucess = letterRepository.UpdateLetter(ref tempLetter);

                // On any failure, a letter created earlier in this same call is deleted, so no
                // half-saved new letter is left behind.
                if (!IsSaveSucess)
                {
                    //// undo the new letter
                    if (newLetterCreated)
                        letterRepository.DeleteLetter(ref tempLetter);
                }
                CurrentLetter = tempLetter;

                if (IsSaveSucess)
                {
                    MessageBox.Show("Letter Saved Successfully");
                }

                // The flags are cleared only after a successful save, so closing afterwards
                // does not prompt again.
                if (IsSaveSucess)
                {
                    IsDirty = false;
                    IsFieldDragDrop = false;
                    IsFieldDelete = false;
                }
            }
            catch (Exception ex)
            {
                // Errors go to the shared handler and are not rethrown; the dirty flags stay set,
                // so closing the form will still ask to save.
                Helper.MISC.MMErrorMsg(ex);
            }
        }

        /// <summary>
        ///     Inserts the template.
        /// </summary>
        private void InsertTemplate()
        {
            // The letterhead image is fetched into a throwaway PictureBox, written to a temp file
            // whose path FormClosing later deletes, and inserted into the document.
            var PicBox = new PictureBox();
            MITAREXImages.SetupImage(ref PicBox, "LETTERHEAD");
            // Path.GetTempFileName creates a unique empty file; appending .jpg gives a separate
            // path for the saved image, and only that .jpg path is stored.
            TemplateFileName = Path.GetTempFileName() + ".jpg";
            PicBox.Image.Save(TemplateFileName);
            var img = new Image(PicBox.Image);
            // The logo is fixed in place and size, and ExcludeImageFromStream keeps it out of
            // saved documents, so the stored body does not carry it; Load inserts it again
            // whenever ShowLetterHeader is set.
            img.Sizeable = false;
            img.Moveable = false;
            img.VerticalScaling = 75; // 75%
            img.HorizontalScaling = 75; // 75%
            img.SaveMode = ImageSaveMode.ExcludeImageFromStream;
            // The image goes in only if the file was written; DisplaceText moves existing text out
            // of the area the image covers.
            if (File.Exists(TemplateFileName))
                _txTextControl.Images.Add(img, new Point(0, 300), ImageInsertionMode.DisplaceText);
        }

        /// <summary>
        ///     Gets the default header details.
        /// </summary>
        /// <param name="letter">The letter.</param>
        /// <returns></returns>
        private Dictionary<List<string>, TextField> GetDefaultHeaderDetails(ref Letter letter)
        {
            // Each key is a new single-item list, and lists compare by reference, so every header
            // row gets its own entry and the count equals the number of rows processed.
            var missedHeaderList = new Dictionary<List<string>, TextField>();
            var repos = new LetterHeaderRepository();
            List<DataRepositoryModel> headerData = new List<DataRepositoryModel>();
            try
            {
                // Defaults are read for CurrentLetter's type but written to the letter parameter;
                // SaveLetter passes the same object, so both refer to one letter.
                headerData = repos.GetLetterHeaderDefaultsByType(CurrentLetter.Letter_Type);
                if (headerData.Count > 0)
                {
                    letter.ExportHeader = headerData;
                    repos.SetHeaderDataAliasToken(headerData, ref letter);
                    foreach (DataRepositoryModel item in headerData)
                    {
                        var txtField = new TextField();
                        // Convert.ToInt16 throws on a non-numeric or out-of-range field number;
                        // the catch then returns only the entries built before that row.
                        var fieldId = Convert.ToInt16(item.FieldNumber);
                        var fieldValue = item.DisplayName;
                        txtField.ID = fieldId;
                        txtField.Name = fieldValue;
                        txtField.Text = fieldValue;

                        missedHeaderList.Add(new List<string> { "I" }, txtField);
                    }
                }
            }
            catch (Exception ex)
            {
                Helper.MISC.MMErrorMsg(ex);
            }

            return missedHeaderList;
        }

        /// <summary>
        ///     Creates the delete menu.
        /// </summary>
        private void CreateDeleteMenu()
        {
            // The Click handler is attached to the whole strip, not to the item, so
            // DeleteMenuStrip_Click checks the mouse button itself.
            DeleteMenuStrip.Items.Add("Delete");
            DeleteMenuStrip.Click += DeleteMenuStrip_Click;
        }

        /// <summary>
        ///     Creates the data menu.
        /// </summary>
        private void CreateDataMenu()
        {
            Letter letter = CurrentLetter;
            // Ensures AliasTokenTable is non-null before field insertion, deletion and
            // reconciliation query it.
            if (CurrentLetter.AliasTokenTable == null)
            {
                CurrentLetter.AliasTokenTable = new List<Utilities.AliasToken>();
            }
        }

        /// <summary>
        /// Runs on the editor with the current letter after Load and at the end of each alias
        /// replacement during save.
        /// </summary>
        private void ReplaceTokens()
        {
            Letter letter = CurrentLetter;
            Utilities.ReplaceTokens(ref _txTextControl, ref letter);
        }

        /// <summary>
        /// Prepares the letter for storage: the editor content is rewritten by
        /// Utilities.ReplaceAliases, the page size is copied into PageSetup, the document is saved
        /// as RTF into LetterBody, and ReplaceTokens then runs on the editor.
        /// </summary>
        private void ReplaceAliases()
        {
            Letter letter = CurrentLetter;
            Utilities.ReplaceAliases(ref _txTextControl, ref letter);
            string textStream = "";

            var tempSettings = new SaveSettings();
            tempSettings.ImageSaveMode = ImageSaveMode.ExcludeImageFromStream;
            tempSettings.ImageExportFilterIndex = 4;
            // The save uses the margins stored on the letter, not the control's margins; the
            // MarginChanged handler keeps the two in step after loading.
            tempSettings.PageMargins = new PageMargins(CurrentLetter.PageSetup.LeftMargin,
                CurrentLetter.PageSetup.TopMargin,
                CurrentLetter.PageSetup.RightMargin, CurrentLetter.PageSetup.BottomMargin);
            // Page size comes from the section at the current selection.
            letter.PageSetup.PageHeight = _txTextControl.Selection.SectionFormat.PageSize.Height;
            letter.PageSetup.PageWidth = _txTextControl.Selection.SectionFormat.PageSize.Width;

            _txTextControl.Save(out textStream, StringStreamType.RichTextFormat, tempSettings);
            // When the RTF has a fixed-object group, everything from the character before its
            // first marker onward is cut and one closing brace is added. Example: "{\rtf1
            // abc{\*\txfixedobj x}}" becomes "{\rtf1 abc}"; any text after the group is cut as
            // well.
            if (textStream != "" && textStream.Contains(@"\*\txfixedobj"))
            {
                textStream = textStream.Remove(textStream.IndexOf(textStream.Substring(textStream.IndexOf(@"\*\txfixedobj") - 1))) + "}";
            }
            letter.LetterBody = textStream;
            ReplaceTokens();
        }

        /// <summary>
        /// Removes the given field, or the selected one when none is passed, from the editor and
        /// marks the letter dirty; the alias table is not changed here, because
        /// ReconcileEditorTextFields rebuilds it from the remaining fields at save.
        /// </summary>
        private void DeleteLetterFields(TextField field = null)
        {
            TextField _TextField = SelectedTextField;
            if (field != null)
                _TextField = field;
            // Nothing happens when no field is passed and none is selected, for example when
            // Delete is pressed in plain text.
            if (_TextField != null)
            {
                var letterHeaderList =
                    CurrentLetter.AliasTokenTable.Where(
                        s => s.Alias == _TextField.Text.Replace("«", "").Replace("»", "").Trim() && s.Source == "editor");
                int deletedLetterTokenLength = letterHeaderList.Count();
                _txTextControl.TextFields.Remove(_TextField);
                // The selection state is cleared so that the delete menu can no longer target the
                // field that was removed.
                TextFieldIsSelected = false;
                SelectedTextField = null;
                IsDirty = true;
                IsFieldDelete = true;
            }
        }

        /// <summary>
        /// Called on Delete and Backspace key down: with a selection, every deletable field that
        /// the range covers is removed; without one, only the field the caret is in, if any.
        /// </summary>
        private void DeleteSelectedTextRange()
        {
            if (_txTextControl.Selection.Length > 0)
            {
                var txFieldList = new List<TextField>();

                int selectionStart = _txTextControl.Selection.Start;
                // The end is widened by one, so a field that ends one position past the selection
                // still counts as covered. Example: start 10 and length 5 give end 16, so fields
                // at 12 with length 4 and at 10 with length 6 are both collected.
                int selectionEnd = selectionStart + _txTextControl.Selection.Length + 1;
                // Fields are gathered first and removed in a second loop so the TextFields
                // collection is not changed while it is being enumerated.
                foreach (TextField item in _txTextControl.TextFields)
                {
                    var txtField = item;
                    var txtFieldStart = txtField.Start;
                    var txtFieldEnd = txtField.Start + txtField.Length;
                    if ((selectionStart <= txtFieldStart) && (selectionEnd >= txtFieldEnd))
                    {
                        txFieldList.Add(txtField);
                    }
                }

                foreach (TextField txField in txFieldList)
                {
                    // Fields with Deleteable set to false stay in place even when the selection
                    // covers them.
                    if (txField.Deleteable)
                    {
                        DeleteLetterFields(txField);
                    }
                }
            }
            else
            {
                DeleteLetterFields();
            }
        }

        /// <summary>
        /// Picks the key the tree loads: a type containing "FTBDGT" becomes exactly that value, a
        /// type that parses as a GUID becomes an empty string, and any other type is passed
        /// unchanged. Example: "XFTBDGT2" loads "FTBDGT".
        /// </summary>
        private void SetControlData()
        {
            string letterType = String.Empty;
            if (CurrentLetter.Letter_Type.Contains("FTBDGT"))
            {
                letterType = "FTBDGT";
            }
            else
            {
                Guid temp;
                if (Guid.TryParse(CurrentLetter.Letter_Type, out temp) == false)
                {
                    letterType = CurrentLetter.Letter_Type;
                }
            }
            drTree.Load(letterType);
        }

        /// <summary>
        ///     Sets the form properties.
        /// </summary>
        private void SetFormProperties()
        {
            // The window icon is built from the letters image through a temporary PictureBox.
            var picBox = new PictureBox();
            MITAREXImages.SetupImage(ref picBox, "LETTERS");
            Icon = Icon.FromHandle(((Bitmap)picBox.Image).GetHicon());
            Text = "Edit " + CurrentLetter.Name + " Letter";
            FormBorderStyle = FormBorderStyle.Sizable ;
            // Attaches the button, ruler and status bars to the text control so that they act on
            // it.
            _txTextControl.ButtonBar = txButtonBar;
            _txTextControl.RulerBar = txRulerBar;
            _txTextControl.StatusBar = txStatusBar;
            MinimizeBox = false;
        }

        /// <summary>
        ///     Sets the page margins.
        /// </summary>
        private void SetPageMargins()
        {
            //// Set page margins to match letter
            _txTextControl.Selection.SectionFormat.PageMargins.Left = CurrentLetter.PageSetup.LeftMargin;
            _txTextControl.Selection.SectionFormat.PageMargins.Top = CurrentLetter.PageSetup.TopMargin;
            _txTextControl.Selection.SectionFormat.PageMargins.Right = CurrentLetter.PageSetup.RightMargin;
            _txTextControl.Selection.SectionFormat.PageMargins.Bottom = CurrentLetter.PageSetup.BottomMargin;
        }

        /// <summary>
        ///     Adds the TreeNode to txEditor control.
        /// </summary>
        private void AddTreeNodeToTxControl(TreeNode node, Point pt, bool isDragged = true)
        {
            // The node's Tag must be a DataRepositoryModel; any other tag type throws
            // InvalidCastException at this cast.
            var drModel = (DataRepositoryModel)node.Tag;
            var _alias = node.Text;
            bool add = false;
            Utilities.AliasToken letterHeader;
            letterHeader = new Utilities.AliasToken();

            // This query is deferred and is only evaluated at the Count call further down, after
            // the field has been added.
            IEnumerable<Utilities.AliasToken> duplicateToken =
                CurrentLetter.AliasTokenTable.Where(
                    s => s.Alias == _alias && s.Token.ToLower() == drModel.ColumnToken.ToLower());
            letterHeader.FieldNumber = drModel.FieldNumber;
            letterHeader.Alias = _alias;
            letterHeader.Token = drModel.ColumnToken.ToLower();
            letterHeader.Source = "editor";

            // Empty node text adds no field, but IsFieldDragDrop is still set at the end.
            if (!string.IsNullOrEmpty(_alias))
            {
                // The guillemets mark the field's display text; the other methods strip them off
                // to match fields against aliases.
                _alias = "«" + _alias + "»";
                var _TextField = new TextField(_alias);
                _TextField.ID = Convert.ToInt32(drModel.FieldNumber);
                _txTextControl.Select();
                _txTextControl.CaretWidth = 2;
                _txTextControl.InsertionMode = InsertionMode.Overwrite;
                if (isDragged)
                {
                    //// set position of the field according to the mouse location
                    Graphics graphics = _txTextControl.CreateGraphics();
                    // Converts the client pixel point to twips: 1440 per inch divided by the DpiX
                    // value, truncated to an integer and used for both axes, then offset by the
                    // scroll position. Example: at 96 dpi the factor is 15, so (40, 20) becomes
                    // (600, 300) plus the scroll offset.
                    const int DXA_PER_INCH = 1440;
                    var dpiX = (int)(DXA_PER_INCH / graphics.DpiX);
                    var txtPt = new Point(pt.X * dpiX + _txTextControl.ScrollLocation.X, pt.Y * dpiX + _txTextControl.ScrollLocation.Y);
                    _txTextControl.InputPosition = new InputPosition(txtPt);
                }
                else
                {
                    // A double-click insert uses the caret position that was saved when the editor
                    // lost focus.
                    _txTextControl.InputPosition = new InputPosition(curTxtPos);
                }
                _TextField.ShowActivated = true;
                _TextField.DoubledInputPosition = true;
                _TextField.Editable = false;
                _TextField.Deleteable = true;
                // If adding at the chosen position fails, the selection start is set to -1 and the
                // add is tried once more.
                add = _txTextControl.TextFields.Add(_TextField);
                if (add == false)
                {
                    _txTextControl.Selection.Start = -1;
                    add = _txTextControl.TextFields.Add(_TextField);
                }
                if (add)
                {
                    add = false;
                    // The alias table gains a row only when neither the alias-token pair nor the
                    // field's bare alias is already present, so inserting the same node again adds
                    // a field but no new row.
                    if ((duplicateToken.Count() <= 0))
                    {
                        IEnumerable<Utilities.AliasToken> duplicateHeader =
                            CurrentLetter.AliasTokenTable.Where(
                                s => s.Alias == _TextField.Text.Replace("«", "").Replace("»", "").Replace(Environment.NewLine, "").Trim());
                        if (duplicateHeader.Count() <= 0)
                        {
                            CurrentLetter.AliasTokenTable.Add(letterHeader);
                            add = true;
                        }
                    }
                }
            }
            // Set even when nothing was added; only a successful save clears it.
            IsFieldDragDrop = true;
        }

        /// <summary>
        /// Rebuilds AliasTokenTable from the field numbers present in the editor plus the export
        /// header, using one repository lookup, and returns false with the old table restored if
        /// any step throws.
        /// </summary>
        private bool ReconcileEditorTextFields(ref LetterRepository repos)
        {
            const string source = "header";
            var letterFields = new List<string>();
            List<string> headerFields = new List<string>();
            bool isModified = true;
            int fieldId = 0;
            // The snapshot is a separate list because the table itself is cleared in place below.
            var savedAliasTokens = new List<Utilities.AliasToken>(CurrentLetter.AliasTokenTable);
            try
            {
                foreach (TextField field in _txTextControl.TextFields)
                {
                    // Fields with a positive ID use it directly; the others are matched by bare
                    // alias text against the current table, and a field with no match adds "0".
                    if (field.ID > 0)
                    {
                        letterFields.Add(field.ID.ToString());
                    }
                    else
                    {
                        string fieldNo = CurrentLetter.AliasTokenTable.Where(w => w.Alias.Trim() == field.Text.Replace("«", "").Replace("»", "").Trim()).Select(x => x.FieldNumber).FirstOrDefault();
                        fieldId = Int32.TryParse(fieldNo, out fieldId) ? fieldId : 0;
                        letterFields.Add(fieldId.ToString());
                    }
                }

                // Header field numbers are included even when they are not in the text; a null
                // ExportHeader throws here and ends in the catch.
                headerFields = CurrentLetter.ExportHeader.Select(x => x.FieldNumber).Distinct().ToList();
                if (headerFields.Count > 0)
                {
                    letterFields.AddRange(headerFields);
                }

                // The alias table is rebuilt from the repository rows, so entries for fields no
                // longer in the text are dropped. If an exception occurs, the table is restored,
                // the error is shown and the method returns false.
                CurrentLetter.AliasTokenTable.Clear();
                CurrentLetter.AliasTokenTable.TrimExcess();
                if (letterFields.Count() > 0)
                {
                    // Duplicates are removed so each field number is looked up once. Example:
                    // editor fields 5, 5 and 0 plus header 7 give the list 5, 0, 7.
                    letterFields = letterFields.Distinct().ToList();
                    List<DataRepositoryModel> uniqueItemList = repos.GetDataRepositoryModelById(letterFields);
                    // Each returned row becomes an "editor" entry with a trimmed number and
                    // display name and a lower-cased token.
                    uniqueItemList.ForEach(x => CurrentLetter.AliasTokenTable.Add(new Utilities.AliasToken(x.FieldNumber.Trim(), x.DisplayName.Trim(), x.ColumnToken.ToLower().Trim(), "editor")));
                    foreach (var fieldNo in headerFields)
                    {
                        // Header entries are then replaced by copies with source "header"; if the
                        // repository returned no row for a header number, liElement is null and
                        // the next Add throws into the catch.
                        var liElement = CurrentLetter.AliasTokenTable.Where(y => y.FieldNumber == fieldNo).FirstOrDefault();
                        CurrentLetter.AliasTokenTable.RemoveAll(w => w.FieldNumber == fieldNo);
                        CurrentLetter.AliasTokenTable.Add(new Utilities.AliasToken(liElement.FieldNumber.Trim(), liElement.Alias.Trim(), liElement.Token.ToLower().Trim(), source));
                    }
                }

                isModified = true;
            }
            catch (Exception ex)
            {
                CurrentLetter.AliasTokenTable.Clear();
                CurrentLetter.AliasTokenTable.AddRange(savedAliasTokens);
                Helper.MISC.MMErrorMsg(ex);
                isModified = false;
            }

            return isModified;
        }
        #endregion
        #region Events Handling

        /// <summary>
        /// Flags are reset and IsLoading is raised before anything touches the control, so the
        /// Changed and MarginChanged events caused by loading the body, inserting the logo and
        /// setting margins do not mark the letter dirty.
        /// </summary>
        private void LetterEditor_Load(object sender, EventArgs e)
        {
            IsLoading = true;
            IsDirty = false;
            IsFieldDragDrop = false;
            TextFieldIsSelected = false;
            SelectedTextField = null;
            SetFormProperties();
            // Runs before any token replacement or field insert so that the alias table exists.
            CreateDataMenu();
            CreateDeleteMenu();
            SetControlData();
            //// if the letter body is not empty, then load the body  
            if (!string.IsNullOrEmpty(CurrentLetter.LetterBody))
            {
                try
                {
                    // A body that cannot be parsed is reported in a message box and loading
                    // continues with the editor as it was.
                    _txTextControl.Load(CurrentLetter.LetterBody, StringStreamType.RichTextFormat);
                }
                catch (Exception exp)
                {
                    MessageBox.Show("'TXTextControl' could not support letter body as 'RichTextFormat'" + Environment.NewLine + exp.ToString(), "Corrupted letter body");
                }
            }
            //// insert letterhead logo
            if (((CurrentLetter.Template == "12" && LetterEditorMode == LettersList.LetterMode.Create) || CurrentLetter.ShowLetterHeader))
            {
                // Reached for a new letter with template "12" or for a letter already flagged
                // ShowLetterHeader; in Create mode the flag is then set, so reopening the saved
                // letter inserts the logo again, since the body does not store it.
                InsertTemplate();
                if (LetterEditorMode == LettersList.LetterMode.Create)
                {
                    CurrentLetter.ShowLetterHeader = true;
                }
            }

            _txTextControl.Sections.GetItem();
            SetPageMargins();
            ReplaceTokens();
            IsLoading = false;
        }

        /// <summary>
        /// Raises the <see cref="E:System.Windows.Forms.Form.Resize"/> event.
        /// </summary>
        /// <param name="e">An <see cref="T:System.EventArgs"/> that contains the event data.</param>
        protected override void OnResize(EventArgs e)
        {
            // While loading, both the base Resize handling and this layout are skipped.
            if (IsLoading)
                return;

            base.OnResize(e);

            // The screen-based scale is computed only once, on the first resize after loading,
            // because ScalePercentage stays non-zero from then on.
            if (ScalePercentage == 0)
            {
                ScaleFormToResolution();
            }

            // The status bar is pinned to the bottom, and the editor fills the height between its
            // own top and the status bar.
            txStatusBar.Top = ClientSize.Height - txStatusBar.Height;
            var height = ClientSize.Height - (txStatusBar.Height + _txTextControl.Top);
            _txTextControl.MaximumSize = new Size(TxTEditorWidth, height);
            _txTextControl.Width = TxTEditorWidth;
            _txTextControl.Height = height;
            // Zoom is the scale as a percentage plus 10. Example: a ratio of 1.0 gives 110;
            // 744/1116 ≈ 0.6667 gives 76.67, which rounds to 77.
            _txTextControl.ZoomFactor = Convert.ToInt32(((ScalePercentage * 100) + 10));
            txStatusBar.Width = TxTEditorWidth;
            drTree.Height = _txTextControl.Height;
            drTree.Location = new Point(TxTEditorWidth, _txTextControl.Location.Y);
            // The form width follows the tree's right edge plus 46; below 1531 it is applied and
            // the scroll minimum is scaled, and below 1250 the window is maximized. Example: 1116
            // + 385 + 46 = 1547 changes nothing, while 744 + 385 + 46 = 1175 resizes and
            // maximizes.
            var formWidth = drTree.Location.X + drTree.Width + 46;
            if (formWidth < 1531)
            {
                this.Width = formWidth;
                this.AutoScrollMinSize = new Size(Convert.ToInt32(this.MaximumSize.Width * ScalePercentage), Convert.ToInt32(this.AutoScrollMinSize.Height * ScalePercentage));
                if (formWidth < 1250)
                {
                    this.WindowState = FormWindowState.Maximized;
                }
            }
        }

        /// <summary>
        /// Uses the screen that contains the form. Example: 1366 pixels gives 1366 × 0.58125 =
        /// 793.99, rounded to 794, and a ratio of 794/1116 ≈ 0.711.
        /// </summary>
        private void ScaleFormToResolution()
        {
            ScreenResolutionWidth = Screen.FromControl(this).Bounds.Width;
            TxTEditorWidth = Convert.ToInt32(ScreenResolutionWidth * 0.58125);
            ScalePercentage = (decimal)TxTEditorWidth / 1116;
        }

        /// <summary>
        /// Closing is never cancelled: answering No discards the changes, and after Yes the form
        /// closes whether or not the save succeeded.
        /// </summary>
        private void LetterEditor_FormClosing(object sender, EventArgs e)
        {
            if (IsDirty)
            {
                if (
                    MessageBox.Show("Changes have been made to the letter body. Do you wish to save?",
                        "Save the Letter?", MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                        MessageBoxDefaultButton.Button1) == DialogResult.Yes)
                {
                    SaveLetter();
                }
            }
            //// delete temp image file at exit
            if (File.Exists(TemplateFileName)) File.Delete(TemplateFileName);

            drTree.Dispose();
        }

        /// <summary>
        /// Inserts the clicked item's text as a non-editable field without recording an alias row,
        /// so at save it can only be matched by its bare alias text; it then hides the form's
        /// ContextMenuStrip.
        /// </summary>
        private void DataMenu_Click(object sender, EventArgs e)
        {
            var menuItem = (ToolStripMenuItem)sender;
            var newField = menuItem.Text.Trim();
            if (!String.IsNullOrEmpty(newField))
            {
                newField = "«" + newField + "»";
                var _TextField = new TextField(newField);
                _TextField.ShowActivated = true;
                _TextField.DoubledInputPosition = true;
                _TextField.Editable = false;
                _TextField.Deleteable = true;
                _txTextControl.TextFields.Add(_TextField);
            }
            ContextMenuStrip.Hide();
        }

        private void drTree_DoubleClick(object sender, EventArgs e)
        {
            TreeNode clickedNode = drTree.SelectedNode;
            // Only leaf nodes are inserted; the zero point is not used on this path because
            // isDragged is false.
            if (clickedNode != null && clickedNode.Nodes.Count == 0)
            {
                var pt = new Point(0, 0);
                AddTreeNodeToTxControl(clickedNode, pt, false);
            }
        }

        private void LetterEditor_KeyUp(object sender, KeyEventArgs e)
        {
            //// Save
            if (e.Control && e.KeyCode == Keys.S && IsDirty)
            {
                SaveLetter();
            }
                ////Bold
            else if (e.Control && e.KeyCode == Keys.B)
            {
                _txTextControl.Selection.Bold = !_txTextControl.Selection.Bold;
            }
                ////italics
            else if (e.Control && e.KeyCode == Keys.I)
            {
                _txTextControl.Selection.Italic = !_txTextControl.Selection.Italic;
            }
                /////Underline
            else if (e.Control && e.KeyCode == Keys.U)
            {
                // Any underline style other than single becomes single, and single becomes none.
                _txTextControl.Selection.Underline = _txTextControl.Selection.Underline == FontUnderlineStyle.SingleLine ? FontUnderlineStyle.None : FontUnderlineStyle.SingleLine;
            }
        }

        /// <summary>
        /// Handles both PageFormatChanged and MarginChanged, copying the section margins at the
        /// selection into PageSetup, which ReplaceAliases uses when saving.
        /// </summary>
        private void _txTextControl__MarginChanged(object sender, EventArgs e)
        {
            if (IsLoading)
                return;

            CurrentLetter.PageSetup.SetMargins(_txTextControl.Selection.SectionFormat.PageMargins.Left,
                _txTextControl.Selection.SectionFormat.PageMargins.Top,
                _txTextControl.Selection.SectionFormat.PageMargins.Right,
                _txTextControl.Selection.SectionFormat.PageMargins.Bottom);
            IsDirty = true;
        }

        private void _txTextControl_DragEnter(object sender, DragEventArgs e)
        {
            // Every drag is accepted as a move whatever its data; DragDrop filters for TreeNode.
            e.Effect = DragDropEffects.Move;
        }

        private void _txTextControl_DragOver(object sender, DragEventArgs e)
        {
            e.Effect = DragDropEffects.Move;
        }

        private void _txTextControl_DragDrop(object sender, DragEventArgs e)
        {
            // Dropped data that is not a TreeNode is ignored here.
            if (!e.Data.GetDataPresent(typeof(TreeNode)))
            {
                return;
            }

            var node = (TreeNode)e.Data.GetData(typeof(TreeNode));
            // Event coordinates are screen-based, so they are converted to editor client
            // coordinates before AddTreeNodeToTxControl converts them to twips.
            Point pt = _txTextControl.PointToClient(new Point(e.X, e.Y));
            AddTreeNodeToTxControl(node, pt);
            e.Effect = DragDropEffects.None;
        }

        private void _txTextControl_TextFieldEntered(object sender, TextFieldEventArgs e)
        {
            if (!IsLoading)
            {
                // Field selection is recorded only after loading, so fields in the loaded body do
                // not start out selected.
                TextFieldIsSelected = true;
                SelectedTextField = e.TextField;
                Refresh();
            }
        }

        private void _txTextControl_TextFieldLeft(object sender, TextFieldEventArgs e)
        {
            // Leaving a field clears the selection, even during loading.
            TextFieldIsSelected = false;
            SelectedTextField = null;
        }

        private void _txTextControl_Changed(object sender, EventArgs e)
        {
            if (IsLoading)
                return;

            // Any Changed event after loading marks the letter dirty.
            IsDirty = true;
        }

        private void _txTextControl_MouseUp(object sender, MouseEventArgs e)
        {
            // The delete menu appears only on a right-click while the caret is inside a field.
            if ((e.Button == MouseButtons.Right) && (TextFieldIsSelected))
            {
                DeleteMenuStrip.Show(_txTextControl,
                    new Point(e.X, e.Y));
            }
        }

        private void _txTextControl_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.I)
            {
                e.SuppressKeyPress = true ;
            }
            else if (e.KeyCode == Keys.Delete || e.KeyCode == Keys.Back)
            {
                // Fields in or under the selection are removed before the key reaches the
                // control's own handling.
                DeleteSelectedTextRange();
            }
        }

        private void _txTextControl_KeyUp(object sender, KeyEventArgs e)
        {
            // Forwarded so the form's shortcuts also work while the editor has focus.
            LetterEditor_KeyUp(sender,e);
        }

        private void DeleteMenuStrip_Click(object sender, EventArgs e)
        {
            //// delete by using mouse left click
            var const_mouseEventArgs = (MouseEventArgs)e;
            // The strip's Click event fires for a click anywhere on it; the event args are cast to
            // MouseEventArgs, and only a left click deletes the selected field.
            if ((const_mouseEventArgs.Button == MouseButtons.Left))
            {
                DeleteLetterFields();
                DeleteMenuStrip.Hide();
            }
        }

        private void _txTextControl_Leave(object sender, EventArgs e)
        {
            // Saved on every focus loss so that inserts by double-click land at the last caret
            // position.
            curTxtPos = _txTextControl.InputPosition.TextPosition;
        }

        private void mnuFileSave_Click(object sender, EventArgs e)
        {
            // Without changes, a message is shown and nothing is saved.
            if (IsDirty)
            {
                SaveLetter();
            }
            else
            {
                MessageBox.Show("Nothing to Save!");
            }
        }

        private void mnuFileExit_Click(object sender, EventArgs e)
        {
            // Close raises FormClosing, which offers to save if the letter is dirty.
            Close();
        }

        private void mnuEditUndo_Click(object sender, EventArgs e)
        {
            _txTextControl.Undo();
        }

        private void mnuEditRedo_Click(object sender, EventArgs e)
        {
            _txTextControl.Redo();
        }

        private void mnuEditCut_Click(object sender, EventArgs e)
        {
            _txTextControl.Cut();
        }

        private void mnuEditCopy_Click(object sender, EventArgs e)
        {
            _txTextControl.Copy();
        }

        private void mnuEditPaste_Click(object sender, EventArgs e)
        {
            _txTextControl.Paste();
        }

        private void mnuEditDelete_Click(object sender, EventArgs e)
        {
            // Sends a Delete keystroke to whichever control has focus; in the editor it goes
            // through KeyDown and field deletion.
            System.Windows.Forms.SendKeys.Send("{DELETE}");
        }

        private void mnuEditSearch_Click(object sender, EventArgs e)
        {
            _txTextControl.Find();
        }

        private void mnuEditReplace_Click(object sender, EventArgs e)
        {
            _txTextControl.Replace();
        }

        private void mnuEditSelectAll_Click(object sender, EventArgs e)
        {
            _txTextControl.SelectAll();
        }

        private void mnuViewParagraphBar_Click(object sender, EventArgs e)
        {
            txButtonBar.Visible = !txButtonBar.Visible;
            // The check marks mirror the bars' visibility after each toggle.
            mnuViewParagraphBar.Checked = txButtonBar.Visible;
        }

        private void mnuViewRuler_Click(object sender, EventArgs e)
        {
            txRulerBar.Visible = !txRulerBar.Visible;
            mnuViewRuler.Checked = txRulerBar.Visible;
        }

        private void mnuViewStatusBar_Click(object sender, EventArgs e)
        {
            txStatusBar.Visible = !txStatusBar.Visible;
            mnuViewStatusBar.Checked = txStatusBar.Visible;
        }

        private void mnuZoomItem1_Click(object sender, EventArgs e)
        {
            // Fixed zoom levels; the next form resize sets the zoom back to the screen-based
            // value.
            _txTextControl.ZoomFactor = 100;
        }

        private void mnuZoomItem2_Click(object sender, EventArgs e)
        {
            _txTextControl.ZoomFactor = 150;
        }

        private void mnuZoomItem3_Click(object sender, EventArgs e)
        {
            _txTextControl.ZoomFactor = 200;
        }

        private void pageSetupToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Opens a page setup dialog filled with the control's margins and orientation, and on
            // OK writes the choices back to the section at the selection.
            var psdlg = new PageSetupDialog();
            psdlg.Document = new System.Drawing.Printing.PrintDocument();
            var margins = psdlg.PageSettings.Margins;
            PageMargins txtCtrlmargins = _txTextControl.Selection.SectionFormat.PageMargins;
            // PageUnit is switched to twips before the margins are read.
            _txTextControl.PageUnit = MeasuringUnit.Twips;

            psdlg.EnableMetric = true;
            psdlg.PageSettings.Landscape = _txTextControl.Selection.SectionFormat.Landscape;

            // PageSettings margins are integers, so the fractional part of each editor margin is
            // dropped.
            margins.Top = (int)txtCtrlmargins.Top;
            margins.Right = (int)txtCtrlmargins.Right;
            margins.Bottom = (int)txtCtrlmargins.Bottom;
            margins.Left = (int)txtCtrlmargins.Left;

            if (psdlg.ShowDialog() == DialogResult.OK)
            {
                margins = psdlg.PageSettings.Margins;
                txtCtrlmargins.Top = margins.Top;
                txtCtrlmargins.Right = margins.Right;
                txtCtrlmargins.Bottom = margins.Bottom;
                txtCtrlmargins.Left = margins.Left;

                // Landscape is cleared before the paper size is set and then restored from the
                // dialog, so height and width are applied in portrait orientation first.
                _txTextControl.Selection.SectionFormat.Landscape = false;
                _txTextControl.Selection.SectionFormat.PageSize.Height = psdlg.PageSettings.PaperSize.Height;
                _txTextControl.Selection.SectionFormat.PageSize.Width = psdlg.PageSettings.PaperSize.Width;
                _txTextControl.Selection.SectionFormat.Landscape = psdlg.PageSettings.Landscape;
            }
        }
        #endregion

        #region Windows Forms Designer generated code

        /// <summary>
        ///     The components.
        /// </summary>
        private IContainer components;

        /// <summary>
        ///     The mnu strip.
        /// </summary>
        private MenuStrip mnuStrip;

        /// <summary>
        ///     The mnu file.
        /// </summary>
        private ToolStripMenuItem mnuFile;

        /// <summary>
        ///     The mnu file save.
        /// </summary>
        private ToolStripMenuItem mnuFileSave;

        /// <summary>
        ///     The mnu file exit.
        /// </summary>
        private ToolStripMenuItem mnuFileExit;

        /// <summary>
        ///     The mnu edit.
        /// </summary>
        private ToolStripMenuItem mnuEdit;

        /// <summary>
        ///     The mnu edit undo.
        /// </summary>
        private ToolStripMenuItem mnuEditUndo;

        /// <summary>
        ///     The mnu edit redo.
        /// </summary>
        private ToolStripMenuItem mnuEditRedo;

        /// <summary>
        ///     The mnu edit cut.
        /// </summary>
        private ToolStripMenuItem mnuEditCut;

        /// <summary>
        ///     The mnu edit copy.
        /// </summary>
        private ToolStripMenuItem mnuEditCopy;

        /// <summary>
        ///     The mnu edit paste.
        /// </summary>
        private ToolStripMenuItem mnuEditPaste;

        /// <summary>
        ///     The mnu edit delete.
        /// </summary>
        private ToolStripMenuItem mnuEditDelete;

        /// <summary>
        ///     The mnu edit search.
        /// </summary>
        private ToolStripMenuItem mnuEditSearch;

        /// <summary>
        ///     The mnu edit replace.
        /// </summary>
        private ToolStripMenuItem mnuEditReplace;

        /// <summary>
        ///     The mnu edit select all.
        /// </summary>
        private ToolStripMenuItem mnuEditSelectAll;

        /// <summary>
        ///     The mnu view.
        /// </summary>
        private ToolStripMenuItem mnuView;

        /// <summary>
        ///     The mnu view tool bar.
        /// </summary>
        private ToolStripMenuItem mnuViewToolBar;

        /// <summary>
        ///     The mnu view zoom.
        /// </summary>
        private ToolStripMenuItem mnuViewZoom;

        /// <summary>
        ///     The toolStripSeparator1.
        /// </summary>
        private ToolStripSeparator toolStripSeparator1;

        /// <summary>
        ///     The toolStripSeparator2.
        /// </summary>
        private ToolStripSeparator toolStripSeparator2;

        /// <summary>
        ///     The toolStripSeparator3.
        /// </summary>
        private ToolStripSeparator toolStripSeparator3;

        /// <summary>
        ///     The toolStripSeparator4.
        /// </summary>
        private ToolStripSeparator toolStripSeparator4;

        /// <summary>
        ///     The toolStripSeparator5.
        /// </summary>
        private ToolStripSeparator toolStripSeparator5;

        /// <summary>
        ///     The _txTextControl.
        /// </summary>
        private TextControl _txTextControl;

        /// <summary>
        ///     The txRulerBar.
        /// </summary>
        private RulerBar txRulerBar;

        /// <summary>
        ///     The txStatusBar.
        /// </summary>
        private StatusBar txStatusBar;

        /// <summary>
        ///     The txButtonBar.
        /// </summary>
        private ButtonBar txButtonBar;

        /// <summary>
        /// The data repository tree
        /// </summary>
        private DataRepositoryTree drTree;

        /// <summary>
        ///     The mnu view paragraph bar.
        /// </summary>
        private ToolStripMenuItem mnuViewParagraphBar;

        /// <summary>
        ///     The mnu view ruler.
        /// </summary>
        private ToolStripMenuItem mnuViewRuler;

        /// <summary>
        ///     The mnu view status bar.
        /// </summary>
        private ToolStripMenuItem mnuViewStatusBar;

        /// <summary>
        ///     The mnu zoom item 1.
        /// </summary>
        private ToolStripMenuItem mnuZoomItem1;

        /// <summary>
        ///     The mnu zoom item 2.
        /// </summary>
        private ToolStripMenuItem mnuZoomItem2;

        /// <summary>
        ///     The mnu zoom item 3.
        /// </summary>
        private ToolStripMenuItem mnuZoomItem3;

        /// <summary>
        ///     The page setup tool strip menu item.
        /// </summary>
        private ToolStripMenuItem pageSetupToolStripMenuItem;

        /// <summary>
        ///     The dispose.
        /// </summary>
        /// <param name="disposing">
        ///     The disposing.
        /// </param>
        protected override void Dispose(bool disposing)
        {
            // Only designer components are disposed here; child controls such as the editor and
            // the tree are disposed by the base Form.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        ///     The initialize component.
        /// </summary>
        private void InitializeComponent()
        {
            mnuStrip = new MenuStrip();
            mnuFile = new ToolStripMenuItem();
            mnuFileSave = new ToolStripMenuItem();
            toolStripSeparator1 = new ToolStripSeparator();
            mnuFileExit = new ToolStripMenuItem();
            mnuEdit = new ToolStripMenuItem();
            mnuEditUndo = new ToolStripMenuItem();
            mnuEditRedo = new ToolStripMenuItem();
            toolStripSeparator2 = new ToolStripSeparator();
            mnuEditCut = new ToolStripMenuItem();
            mnuEditCopy = new ToolStripMenuItem();
            mnuEditPaste = new ToolStripMenuItem();
            mnuEditDelete = new ToolStripMenuItem();
            toolStripSeparator3 = new ToolStripSeparator();
            mnuEditSearch = new ToolStripMenuItem();
            mnuEditReplace = new ToolStripMenuItem();
            toolStripSeparator4 = new ToolStripSeparator();
            mnuEditSelectAll = new ToolStripMenuItem();
            mnuView = new ToolStripMenuItem();
            mnuViewToolBar = new ToolStripMenuItem();
            mnuViewParagraphBar = new ToolStripMenuItem();
            mnuViewRuler = new ToolStripMenuItem();
            mnuViewStatusBar = new ToolStripMenuItem();
            toolStripSeparator5 = new ToolStripSeparator();
            mnuViewZoom = new ToolStripMenuItem();
            mnuZoomItem1 = new ToolStripMenuItem();
            mnuZoomItem2 = new ToolStripMenuItem();
            mnuZoomItem3 = new ToolStripMenuItem();
            _txTextControl = new TextControl();
            txRulerBar = new RulerBar();
            txStatusBar = new StatusBar();
            txButtonBar = new ButtonBar();
            drTree = new DataRepositoryTree();
            mnuStrip.SuspendLayout();
            SuspendLayout();

            pageSetupToolStripMenuItem = new ToolStripMenuItem();

            // mnuStrip
            // 
            mnuStrip.Items.AddRange(new ToolStripItem[] {
            mnuFile,
            mnuEdit,
            mnuView});
            mnuStrip.Location = new Point(0, 0);
            mnuStrip.Name = "mnuStrip";
            mnuStrip.Size = new Size(1500, 24);
            mnuStrip.TabIndex = 0;
            mnuStrip.Text = "menuStrip1";
            // 
            // mnuFile
            // 
            mnuFile.DropDownItems.AddRange(new ToolStripItem[] {
            mnuFileSave,
            toolStripSeparator1,
            mnuFileExit});
            mnuFile.Name = "mnuFile";
            mnuFile.Size = new Size(37, 20);
            mnuFile.Text = "&File";
            // mnuFileSave
            mnuFileSave.Name = "mnuFileSave";
            mnuFileSave.ShortcutKeys = ((Keys)((Keys.Control | Keys.S)));
            mnuFileSave.Size = new Size(138, 22);
            mnuFileSave.Text = "&Save";
            mnuFileSave.Click += mnuFileSave_Click;
            // 
            // toolStripSeparator1
            // 
            toolStripSeparator1.Name = "toolStripSeparator1";
            toolStripSeparator1.Size = new Size(135, 6);
            // 
            // mnuFileExit
            // 
            mnuFileExit.Name = "mnuFileExit";
            mnuFileExit.Size = new Size(138, 22);
            mnuFileExit.Text = "E&xit";
            mnuFileExit.Click += mnuFileExit_Click;
            // 
            // mnuEdit
            // 
            mnuEdit.DropDownItems.AddRange(new ToolStripItem[] {
            mnuEditUndo,
            mnuEditRedo,
            toolStripSeparator2,
            mnuEditCut,
            mnuEditCopy,
            mnuEditPaste,
            mnuEditDelete,
            toolStripSeparator3,
            mnuEditSearch,
            mnuEditReplace,
            toolStripSeparator4,
            mnuEditSelectAll,
            pageSetupToolStripMenuItem});
            mnuEdit.Name = "mnuEdit";
            mnuEdit.Size = new Size(39, 20);
            mnuEdit.Text = "&Edit";
            // 
            // mnuEditUndo
            // 
            mnuEditUndo.Name = "mnuEditUndo";
            mnuEditUndo.ShortcutKeys = ((Keys)((Keys.Control | Keys.Z)));
            mnuEditUndo.Size = new Size(164, 22);
            mnuEditUndo.Text = "&Undo";
            mnuEditUndo.Click += mnuEditUndo_Click;
            // 
            // mnuEditRedo
            // 
            mnuEditRedo.Name = "mnuEditRedo";
            mnuEditRedo.ShortcutKeys = ((Keys)((Keys.Control | Keys.Y)));
            mnuEditRedo.Size = new Size(164, 22);
            mnuEditRedo.Text = "&Redo";
            mnuEditRedo.Click += mnuEditRedo_Click;
            // 
            // toolStripSeparator2
            // 
            toolStripSeparator2.Name = "toolStripSeparator2";
            toolStripSeparator2.Size = new Size(161, 6);
            // 
            // mnuEditCut
            // 
            mnuEditCut.Name = "mnuEditCut";
            mnuEditCut.ShortcutKeys = ((Keys)((Keys.Control | Keys.X)));
            mnuEditCut.Size = new Size(164, 22);
            mnuEditCut.Text = "Cu&t";
            mnuEditCut.Click += mnuEditCut_Click;
            // 
            // mnuEditCopy
            // 
            mnuEditCopy.Name = "mnuEditCopy";
            mnuEditCopy.ShortcutKeys = ((Keys)((Keys.Control | Keys.C)));
            mnuEditCopy.Size = new Size(164, 22);
            mnuEditCopy.Text = "&Copy";
            mnuEditCopy.Click += mnuEditCopy_Click;
            // 
            // mnuEditPaste
            // 
            mnuEditPaste.Name = "mnuEditPaste";
            mnuEditPaste.ShortcutKeys = ((Keys)((Keys.Control | Keys.P)));
            mnuEditPaste.Size = new Size(164, 22);
            mnuEditPaste.Text = "&Paste";
            mnuEditPaste.Click += mnuEditPaste_Click;
            // 
            // mnuEditDelete
            // 
            mnuEditDelete.Name = "mnuEditDelete";
            mnuEditDelete.ShortcutKeys = ((Keys)((Keys.Control | Keys.D)));
            mnuEditDelete.Size = new Size(164, 22);
            mnuEditDelete.Text = "&Delete";
            mnuEditDelete.Click += mnuEditDelete_Click;
            // 
            // pageSetupToolStripMenuItem
            // 
            pageSetupToolStripMenuItem.Name = "pageSetupToolStripMenuItem";
            pageSetupToolStripMenuItem.Size = new Size(164, 22);
            pageSetupToolStripMenuItem.Text = "Page Setup";
            pageSetupToolStripMenuItem.Click += pageSetupToolStripMenuItem_Click;
            // 
            // toolStripSeparator3
            // 
            toolStripSeparator3.Name = "toolStripSeparator3";
            toolStripSeparator3.Size = new Size(161, 6);
            // 
            // mnuEditSearch
            // 
            mnuEditSearch.Name = "mnuEditSearch";
            mnuEditSearch.ShortcutKeys = ((Keys)((Keys.Control | Keys.F)));
            mnuEditSearch.Size = new Size(164, 22);
            mnuEditSearch.Text = "Search...";
            mnuEditSearch.Click += mnuEditSearch_Click;
            // 
            // mnuEditReplace
            // 
            mnuEditReplace.Name = "mnuEditReplace";
            mnuEditReplace.Size = new Size(164, 22);
            mnuEditReplace.Text = "Replace...";
            mnuEditReplace.Click += mnuEditReplace_Click;
            // 
            // toolStripSeparator4
            // 
            toolStripSeparator4.Name = "toolStripSeparator4";
            toolStripSeparator4.Size = new Size(161, 6);
            // 
            // mnuEditSelectAll
            // 
            mnuEditSelectAll.Name = "mnuEditSelectAll";
            mnuEditSelectAll.ShortcutKeys = ((Keys)((Keys.Control | Keys.A)));
            mnuEditSelectAll.Size = new Size(164, 22);
            mnuEditSelectAll.Text = "Select &All";
            mnuEditSelectAll.Click += mnuEditSelectAll_Click;
            // 
            // mnuView
            // 
            mnuView.DropDownItems.AddRange(new ToolStripItem[] {
            mnuViewToolBar,
            toolStripSeparator5,
            mnuViewZoom});
            mnuView.Name = "mnuView";
            mnuView.Size = new Size(44, 20);
            mnuView.Text = "View";
            // 
            // mnuViewToolBar
            // 
            mnuViewToolBar.DropDownItems.AddRange(new ToolStripItem[] {
            mnuViewParagraphBar,
            mnuViewRuler,
            mnuViewStatusBar});
            mnuViewToolBar.Name = "mnuViewToolBar";
            mnuViewToolBar.Size = new Size(118, 22);
            mnuViewToolBar.Text = "Tool Bar";
            // 
            // mnuViewParagraphBar
            // 
            mnuViewParagraphBar.Checked = true;
            mnuViewParagraphBar.CheckState = CheckState.Checked;
            mnuViewParagraphBar.Name = "mnuViewParagraphBar";
            mnuViewParagraphBar.Size = new Size(148, 22);
            mnuViewParagraphBar.Text = "Paragraph Bar";
            mnuViewParagraphBar.Click += mnuViewParagraphBar_Click;
            // 
            // mnuViewRuler
            // 
            mnuViewRuler.Checked = true;
            mnuViewRuler.CheckState = CheckState.Checked;
            mnuViewRuler.Name = "mnuViewRuler";
            mnuViewRuler.Size = new Size(148, 22);
            mnuViewRuler.Text = "Ruler";
            mnuViewRuler.Click += mnuViewRuler_Click;
            // 
            // mnuViewStatusBar
            // 
            mnuViewStatusBar.Checked = true;
            mnuViewStatusBar.CheckState = CheckState.Checked;
            mnuViewStatusBar.Name = "mnuViewStatusBar";
            mnuViewStatusBar.Size = new Size(148, 22);
            mnuViewStatusBar.Text = "Status Bar";
            mnuViewStatusBar.Click += mnuViewStatusBar_Click;
            // 
            // toolStripSeparator5
            // 
            toolStripSeparator5.Name = "toolStripSeparator5";
            toolStripSeparator5.Size = new Size(115, 6);
            // 
            // mnuViewZoom
            // 
            mnuViewZoom.DropDownItems.AddRange(new ToolStripItem[] {
            mnuZoomItem1,
            mnuZoomItem2,
            mnuZoomItem3});
            mnuViewZoom.Name = "mnuViewZoom";
            mnuViewZoom.Size = new Size(118, 22);
            mnuViewZoom.Text = "Zoom";
            // 
            // mnuZoomItem1
            // 
            mnuZoomItem1.Name = "mnuZoomItem1";
            mnuZoomItem1.Size = new Size(102, 22);
            mnuZoomItem1.Text = "100%";
            mnuZoomItem1.Click += mnuZoomItem1_Click;
            // 
            // mnuZoomItem2
            // 
            mnuZoomItem2.Name = "mnuZoomItem2";
            mnuZoomItem2.Size = new Size(102, 22);
            mnuZoomItem2.Text = "150%";
            mnuZoomItem2.Click += mnuZoomItem2_Click;
            // 
            // mnuZoomItem3
            // 
            mnuZoomItem3.Name = "mnuZoomItem3";
            mnuZoomItem3.Size = new Size(102, 22);
            mnuZoomItem3.Text = "200%";
            mnuZoomItem3.Click += mnuZoomItem3_Click;
            // 
            // _txTextControl
            // 
            _txTextControl.AllowDrag = true;
            _txTextControl.AllowDrop = true;
            _txTextControl.Dock = DockStyle.Top;
            _txTextControl.FieldCursor = Cursors.UpArrow;
            _txTextControl.Font = new Font("Arial", 10F);
            _txTextControl.Location = new Point(0, 77);
            _txTextControl.MaximumSize = new Size(1000, 613);
            _txTextControl.Name = "_txTextControl";
            _txTextControl.PageMargins.Bottom = 45D;
            _txTextControl.PageMargins.Left = 50D;
            _txTextControl.PageMargins.Right = 50D;
            _txTextControl.PageMargins.Top = 45D;
            _txTextControl.Size = new Size(1000, 613);
            _txTextControl.TabIndex = 1;
            _txTextControl.Changed += _txTextControl_Changed;
            _txTextControl.TextFieldEntered += _txTextControl_TextFieldEntered;
            _txTextControl.TextFieldLeft += _txTextControl_TextFieldLeft;
            _txTextControl.DragDrop += _txTextControl_DragDrop;
            _txTextControl.DragEnter += _txTextControl_DragEnter;
            _txTextControl.DragOver += _txTextControl_DragOver;
            _txTextControl.KeyDown += _txTextControl_KeyDown;
            _txTextControl.KeyUp += _txTextControl_KeyUp;
            _txTextControl.Leave += _txTextControl_Leave;
            _txTextControl.MouseUp += _txTextControl_MouseUp;
            _txTextControl.PageFormatChanged += _txTextControl__MarginChanged;
            _txTextControl.MarginChanged += _txTextControl__MarginChanged;
            // 
            // txRulerBar
            // 
            txRulerBar.Dock = DockStyle.Top;
            txRulerBar.Location = new Point(0, 52);
            txRulerBar.Name = "txRulerBar";
            txRulerBar.Size = new Size(1500, 25);
            txRulerBar.TabIndex = 2;
            txRulerBar.Text = "rulerBar1";
            // 
            // txStatusBar
            // 
            
            txStatusBar.BackColor = SystemColors.Control;
            txStatusBar.Location = new Point(0, 0);
            txStatusBar.Name = "txStatusBar";
            txStatusBar.Size = new Size(1056, 22);
            txStatusBar.TabIndex = 3;
            // 
            // txButtonBar
            // 
            txButtonBar.BackColor = SystemColors.Control;
            txButtonBar.Dock = DockStyle.Top;
            txButtonBar.Location = new Point(0, 24);
            txButtonBar.Name = "txButtonBar";
            txButtonBar.Size = new Size(1500, 28);
            txButtonBar.TabIndex = 4;
            txButtonBar.Text = "buttonBar1";
            
            // drTree
            
            drTree.BackColor = Color.White;
            drTree.Location = new Point(1100, 50);
            drTree.Name = "drTree";
            drTree.Size = new Size(385, 548);
            drTree.TabIndex = 5;
            drTree.DoubleClick += drTree_DoubleClick;

            // LetterEditor
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;

            AutoScroll = true;
            AutoScrollMinSize = new Size(1500, 600);
            ClientSize = new Size(1531, 690);
            Controls.Add(drTree);
            Controls.Add(_txTextControl);
            Controls.Add(txRulerBar);
            Controls.Add(txButtonBar);
            Controls.Add(mnuStrip);
            Controls.Add(txStatusBar);
            MainMenuStrip = mnuStrip;
            MaximumSize = new Size(1531, 1000);
            MinimumSize = new Size(1022, 643);
            Name = "LetterEditor";
            Text = "Letter Editor";
            FormClosing += LetterEditor_FormClosing;
            Load += LetterEditor_Load;
            KeyUp += LetterEditor_KeyUp;
            mnuStrip.ResumeLayout(false);
            mnuStrip.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }

        #endregion End Windows Forms Designer generated code
    }
}
