using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using GalraNo.Controls;
using GalraNo.EMR.Data;

namespace GalraNo.EMR.Dialogs.Documents
{
    /// <summary>
    /// Document properties dialog.
    /// </summary>
    public class DocumentProperty : System.Windows.Forms.Form
    {
        #region Variables
        /// <summary>
        /// Tag values for property rows; in the code here only text is assigned, and only to the
        /// Description row when its value comes from the stored document properties.
        /// </summary>
        private enum ItemType
        {
            categories, macro, text, fileName
        }
        #region constants
        /// <summary>
        /// Represent Unknown.
        /// </summary>
        private const string _sCONST_UNKNOWN = "(Unknown)";

        /// <summary>
        /// Represent Compiled.
        /// </summary>
        private const string _sCONST_COMPILED = "(Compile is up to date)";

        /// <summary>
        /// Represent not compiled.
        /// </summary>
        private const string _sCONST_NOT_COMPILED = "(Changes are not compiled)";

        /// <summary>
        /// Represent document not compiled.
        /// </summary>
        private const string _sCONST_DOC_NOT_COMPILED = "(Not Compiled)";
        #endregion

        #region data members
        /// <summary>
        /// Every database read in the dialog goes through this helper; Dispose drops the reference.
        /// </summary>
        private DatabaseHelper _dbHelper = new DatabaseHelper();
        /// <summary>
        /// Reports exceptions from colour setup and form closing instead of letting them escape the
        /// event handler.
        /// </summary>
        private ErrorHandler _errorHandler = new ErrorHandler();
        /// <summary>
        /// Every property macro, loaded once per constructor and then filtered by SubType, both to
        /// mark property rows and to fill the macro list; it stays null when the second constructor
        /// finds no document, and its readers check for that.
        /// </summary>
        private PropertyMacroInfo[] _aryPropertyMacros;

        /// <summary>
        /// Maps an upper-cased row Name to the macro Id held in that row's Tag before GetProperties
        /// clears the rows; when it is non-empty, SetMacroProperty re-applies only those macros. On
        /// the first load it is empty, because the designer rows carry no Tag.
        /// </summary>
        private Hashtable _hashMacrosHistory = new Hashtable();
        /// <summary>
        /// Snapshot keyed by row Name: the PropertyMacroInfo for rows that carry a macro, otherwise
        /// the row's setting text; IsPropertyMacroModified compares the live rows against it.
        /// </summary>
        private Hashtable _hashOriginalMacros = new Hashtable();
        /// <summary>
        /// Display text of the built-in rows, in order: index 0 becomes the DESCRIPTION row and
        /// index 1 the CATEGORIES row, and SetMacroProperty loops over this length to reach rows by
        /// index.
        /// </summary>
        private string[] _aryPropNames = new string[] { "Description", "Categories" };
        /// <summary>
        /// Fallback fonts; the constructors replace the bold and normal ones with the fonts of the
        /// first designer row, and the italic one marks a Description value taken from stored
        /// document properties.
        /// </summary>
        private Font _fontBold = new Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, GraphicsUnit.Point, (Byte)(204));
        private Font _fontNormal = new Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, (Byte)(204));
        private Font _fontItalic = new Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Italic, GraphicsUnit.Point, (Byte)(204));

        /// <summary>
        /// Set by SetModified when title, description or macro rows differ from what was loaded;
        /// OnFormClosing asks about saving only while it is true.
        /// </summary>
        private bool _bModified;
        /// <summary>
        /// Stays false until a constructor finishes, so TextChanged events raised while the text
        /// boxes are being filled do not run SetModified before _dInfoHistory and the macro
        /// snapshot are ready.
        /// </summary>
        private bool _bInfoLoaded;
        private bool _bUseGlobalSettings;
        /// <summary>
        /// Set by the OK button so the closing handler skips the save prompt.
        /// </summary>
        private bool _bOKClicked;
        /// <summary>
        /// Exposed as IsDatabaseModified; only the Yes answer followed by a successful Save sets it
        /// to true.
        /// </summary>
        private bool _bDatabaseModified;
        /// <summary>
        /// Whether title and description may be edited; the DocumentInfo constructor forces it to
        /// false.
        /// </summary>
        private bool _bCanModifyDocument;
        /// <summary>
        /// The document as loaded; SetModified compares against its Title and Description, and
        /// GetProperties looks up stored properties by its Title.
        /// </summary>
        private DocumentInfo _dInfoHistory;

        /// <summary>
        /// Controls created and laid out by InitializeComponent; many of the labels only hold fixed
        /// captions.
        /// </summary>
        private System.Windows.Forms.Panel panel2;
        private System.Windows.Forms.CheckBox _generatedCheckBox;
        private System.Windows.Forms.Panel panel1;
        private System.Windows.Forms.GroupBox groupBox2;
        private System.Windows.Forms.TextBox _description;
        private System.Windows.Forms.TextBox _title;

        private System.Windows.Forms.TabControl _documentTabControl;
        private System.Windows.Forms.TabPage _generalTabPage;
        private System.Windows.Forms.TabPage _macrosTabPage;
        private System.Windows.Forms.GroupBox groupBox5;
        private System.Windows.Forms.TextBox _location;
        private System.Windows.Forms.GroupBox groupBox4;
        private GalraNo.Controls.GradientPanel _plPropertyMacros;
        private System.Windows.Forms.Label label42;
        private System.Windows.Forms.Label label41;
        private System.Windows.Forms.Label label21;
        private System.Windows.Forms.Panel panel3;
        private System.Windows.Forms.ListView _lvProperties;
        private System.Windows.Forms.ColumnHeader name;
        private System.Windows.Forms.ColumnHeader Setting;
        private System.Windows.Forms.Label label20;
        private System.Windows.Forms.Panel panel4;
        private System.Windows.Forms.ListView _lvMacro;
        private System.Windows.Forms.ColumnHeader columnHeader1;
        private System.Windows.Forms.ColumnHeader columnHeader2;
        private System.Windows.Forms.Label label18;
        private System.Windows.Forms.Button _bnEditMacro;
        private System.Windows.Forms.Label label11;
        private System.Windows.Forms.Button _bnNewMacro;
        private System.Windows.Forms.Button _okButton;
        private System.Windows.Forms.Button _bnApply;
        private System.Windows.Forms.Button _bnCancel;
        private System.Windows.Forms.GroupBox groupBox6;
        private System.Windows.Forms.Button _bnDeleteMacro;
        private GalraNo.Controls.GradientPanel _plProperty;
        private GalraNo.Controls.GradientPanel _plGeneral;
        private System.Windows.Forms.Label _id;
        private System.Windows.Forms.Label _lCompileupToDate;
        private System.Windows.Forms.Label _compiledBy;
        private System.Windows.Forms.Label _compiledDate;
        private System.Windows.Forms.Label _modifyBy;
        private System.Windows.Forms.Label _modifiedDate;
        private System.Windows.Forms.Label _createdBy;
        private System.Windows.Forms.Label _createdDate;
        private System.Windows.Forms.Label _size;
        private System.Windows.Forms.Label _practice;
        private System.Windows.Forms.Label _enterprise;
        private System.Windows.Forms.Label label1;
        private System.Windows.Forms.Label label3;
        private System.Windows.Forms.Label label2;
        private System.Windows.Forms.GroupBox groupBox1;
        private System.Windows.Forms.Label label14;
        private System.Windows.Forms.Label label13;
        private System.Windows.Forms.Label label12;
        private System.Windows.Forms.Label label10;
        private System.Windows.Forms.Label label9;
        private System.Windows.Forms.Label label8;
        private System.Windows.Forms.Label label7;
        private System.Windows.Forms.Label label6;
        private System.Windows.Forms.Label label5;
        private System.Windows.Forms.Label label4;
        private GalraNo.Controls.GradientLabel gradientLabel11;
        private GalraNo.Controls.GradientLabel gradientLabel12;
        private System.Windows.Forms.Button _bnResetProperty;
        #endregion
        #endregion
        #region Methods

        #region constructors
        /// <summary>
        /// Builds the dialog for GlobalSettings.CurrentDocument; every label it fills keeps its
        /// designer text (such as "(Unknown)") when there is no current document or the database
        /// lookup returns nothing.
        /// </summary>
        public DocumentProperty()
        {
            try
            {
                _bUseGlobalSettings = true;
                #region init vars
                // Starts from the shared current document; it is replaced below by a fresh
                // database copy when the document has a non-empty Id and the lookup succeeds.
                _dInfoHistory = GlobalSettings.CurrentDocument;

                string sLastName = string.Empty;
                string sFirstName = string.Empty;
                string sMiddleName = string.Empty;
                string sMetEntity = string.Empty;
                string sPractice = string.Empty;
                #endregion
                InitializeComponent();
                // Reuses the fonts of the first designer row so rows rebuilt later match its look;
                // the guard avoids index errors when the designer list has no such row or
                // sub-item.
                if ((_lvProperties.Items.Count > 0) && (_lvProperties.Items[0].SubItems.Count > 1))
                {
                    _fontBold = _lvProperties.Items[0].SubItems[1].Font;
                    _fontNormal = _lvProperties.Items[0].Font;
                }
                // Must run after InitializeComponent, because it recolours controls that method
                // creates.
                SetFormColors();//#ColorTheAppWork
                // Moves the checkbox from panel2 into gradientLabel11, so it sits on the gradient
                // label.
                _generatedCheckBox.Parent = gradientLabel11;
                if (GlobalSettings.CurrentDocument != null)
                {
                    // Results arrive through ref parameters, which start as empty strings.
                    _dbHelper.GetEnterpriseInfo(GlobalSettings.CurrentDocument.EnterpriseId, ref sMetEntity);
                    _dbHelper.GetPracticeInfo(GlobalSettings.CurrentDocument.PracticeId, ref sPractice);
                    _practice.Text = sPractice;
                    _enterprise.Text = sMetEntity;
                    _modifiedDate.Text = GetDateString(GlobalSettings.CurrentDocument.ModifyTimestamp);
                    // The three name locals are reused for the modifier, creator and compiler;
                    // "(Unknown)" is shown only when both middle and last name are empty, so a
                    // first name alone does not count.
                    _dbHelper.GetUserInfo(GlobalSettings.CurrentDocument.ModifiedBy.ToString(), ref sLastName, ref sFirstName, ref sMiddleName);
                    if ((sMiddleName == string.Empty) && (sLastName == string.Empty))
                    {
                        _modifyBy.Text = _sCONST_UNKNOWN;
                    }
                    else
                    {
                        // Shown as middle, comma, last, space, first; for example middle "A", last
                        // "B", first "C" gives "A, B C".
                        _modifyBy.Text = sMiddleName + ", " + sLastName + " " + sFirstName;
                    }
                    _createdDate.Text = GetDateString(GlobalSettings.CurrentDocument.CreateTimestamp);
                    _dbHelper.GetUserInfo(GlobalSettings.CurrentDocument.CreatedBy.ToString(), ref sLastName, ref sFirstName, ref sMiddleName);
                    if ((sMiddleName == string.Empty) && (sLastName == string.Empty))
                    {
                        _createdBy.Text = _sCONST_UNKNOWN;
                    }
                    else
                    {
                        _createdBy.Text = sMiddleName + ", " + sLastName + " " + sFirstName;
                    }

                    _description.Text = GlobalSettings.CurrentDocument.Description;
                    // Without an Id the label keeps its designer text.
                    if (GlobalSettings.CurrentDocument.Id != null)
                    {
                        _id.Text = GlobalSettings.CurrentDocument.Id.ToUpper();
                    }
                    _title.Text = GlobalSettings.CurrentDocument.Title;
                    // The checkbox shows the inverse of CanDelete; it is hidden and has AutoCheck
                    // off, so the user cannot toggle it.
                    _generatedCheckBox.Checked = !GlobalSettings.CurrentDocument.CanDelete;

                    // Only documents with a non-empty Id are re-read from the database; others
                    // keep the path, size and compile labels at their designer defaults.
                    if (GlobalSettings.CurrentDocument.Id != null && GlobalSettings.CurrentDocument.Id != string.Empty)
                    {
                        // The ReadOnly flag is captured before the swap, so the in-memory setting
                        // survives replacing the document with the database copy.
                        bool _bIsReadOnly = GlobalSettings.CurrentDocument.ReadOnly;
                        DocumentInfo dInfo = _dbHelper.GetAllDocumentInfo(GlobalSettings.CurrentDocument.Id);
                        // Keeps the global document when the database returns no record, so
                        // _dInfoHistory is not null here.
                        _dInfoHistory = dInfo ?? _dInfoHistory;
                        _dInfoHistory.ReadOnly = _bIsReadOnly;                        
                        if (dInfo != null)
                        {
                            _location.Text = dInfo.DocumentPath;
                            _size.Text = dInfo.DocumentSizeString;
                            _compiledDate.Text = GetDateString(dInfo.CompiledTimestamp);
                            // GetDateString returns an empty string for timestamps at or before
                            // DateTime.MinValue, which is read as never compiled.
                            if (_compiledDate.Text == string.Empty)
                            {
                                _compiledDate.Text = _sCONST_DOC_NOT_COMPILED;
                            }
                            _dbHelper.GetUserInfo(dInfo.CompiledBy.ToString(), ref sLastName, ref sFirstName, ref sMiddleName);
                            if ((sMiddleName == string.Empty) && (sLastName == string.Empty))
                            {
                                _compiledBy.Text = _sCONST_UNKNOWN;
                            }
                            else
                            {
                                _compiledBy.Text = sMiddleName + ", " + sLastName + " " + sFirstName;
                            }
                            // A compile strictly earlier than the last modification counts as
                            // stale; equal timestamps count as up to date.
                            if (dInfo.CompiledTimestamp < dInfo.ModifyTimestamp)
                            {
                                _lCompileupToDate.Text = _sCONST_NOT_COMPILED;
                            }
                            else
                            {
                                _lCompileupToDate.Text = _sCONST_COMPILED;
                            }
                        }
                    }
                }
                // Loaded before GetProperties, because SetMacroProperty reads this array while
                // marking rows.
                _aryPropertyMacros = _dbHelper.GetAllPropertyMacroInfos();
                if (GlobalSettings.CurrentDocument != null)
                {
                    GetProperties(GlobalSettings.CurrentDocument.Title);
                }
                // The Description row starts selected; _lvProperties_SelectedIndexChanged fills
                // the macro list for whichever row is selected.
                if ((_lvProperties != null) && (_lvProperties.Items.Count > 0))
                {
                    _lvProperties.Items[0].Selected = true;
                }
                // Must follow GetProperties, so the snapshot holds the rows as finally loaded and
                // unedited rows do not later count as changes.
                GetAssignedMacros();
                // When the check refuses, both text boxes become read-only, so no text edits can
                // mark the dialog modified.
                _bCanModifyDocument = Utilities.CanModifyDocument(true);
                if (!_bCanModifyDocument)
                {
                    _title.ReadOnly = true;
                    _description.ReadOnly = true;
                }
                // Replaces the designer's placeholder text on the summary tab.
                gradientLabel12.Text = "No information to display";

                // Turns on change tracking only now that every field and the snapshot are in
                // place.
                _bInfoLoaded = true;
            }
            catch (Exception ex)
            {
                // Any failure while loading is wrapped, with the original as the inner exception,
                // so callers catch one kind of error.
                throw new Exception("Fail to load document properties dialog.", ex);
            }
        }

        /// <summary>
        /// Builds the dialog for a given document, re-read from the database, and always read-only;
        /// dInfo must not be null, because its ReadOnly and Id are read at once.
        /// </summary>
        public DocumentProperty(DocumentInfo dInfo)
        {
            try
            {
                #region init vars
                string sLastName = string.Empty;
                string sFirstName = string.Empty;
                string sMiddleName = string.Empty;
                string sMetEntity = string.Empty;
                string sPractice = string.Empty;
                #endregion
                InitializeComponent();
                // Captured before dInfo is reassigned to the database copy, which would otherwise
                // lose the caller's flag.
                bool _bIsReadOnly = dInfo.ReadOnly;
                dInfo = _dbHelper.GetAllDocumentInfo(dInfo.Id);
                // The copy may be null when the Id is not found; the labels then keep their
                // designer text and no macros are loaded.
                _dInfoHistory = dInfo;
                if (_dInfoHistory != null)
                {
                    // A locked document is always read-only; otherwise the caller's flag is kept.
                    _dInfoHistory.ReadOnly = _dInfoHistory.Locked ? true : _bIsReadOnly;
                }
                if ((_lvProperties.Items.Count > 0) && (_lvProperties.Items[0].SubItems.Count > 1))
                {
                    _fontBold = _lvProperties.Items[0].SubItems[1].Font;
                    _fontNormal = _lvProperties.Items[0].Font;
                }
                SetFormColors();//#ColorTheAppWork
                _generatedCheckBox.Parent = gradientLabel11;
                if (dInfo != null)
                {
                    _dbHelper.GetEnterpriseInfo(dInfo.EnterpriseId, ref sMetEntity);
                    _dbHelper.GetPracticeInfo(dInfo.PracticeId, ref sPractice);
                    _practice.Text = sPractice;
                    _enterprise.Text = sMetEntity;
                    _modifiedDate.Text = GetDateString(dInfo.ModifyTimestamp);
                    _dbHelper.GetUserInfo(dInfo.ModifiedBy.ToString(), ref sLastName, ref sFirstName, ref sMiddleName);
                    if ((sMiddleName == string.Empty) && (sLastName == string.Empty))
                    {
                        _modifyBy.Text = _sCONST_UNKNOWN;
                    }
                    else
                    {
                        _modifyBy.Text = sMiddleName + ", " + sLastName + " " + sFirstName;
                    }
                    _createdDate.Text = GetDateString(dInfo.CreateTimestamp);
                    _dbHelper.GetUserInfo(dInfo.CreatedBy.ToString(), ref sLastName, ref sFirstName, ref sMiddleName);
                    if ((sMiddleName == string.Empty) && (sLastName == string.Empty))
                    {
                        _createdBy.Text = _sCONST_UNKNOWN;
                    }
                    else
                    {
                        _createdBy.Text = sMiddleName + ", " + sLastName + " " + sFirstName;
                    }

                    _description.Text = dInfo.Description;
                    _id.Text = dInfo.Id.ToUpper();
                    _title.Text = dInfo.Title;
                    _generatedCheckBox.Checked = !dInfo.CanDelete;

                    _location.Text = dInfo.DocumentPath;
                    _size.Text = dInfo.DocumentSizeString;
                    _compiledDate.Text = GetDateString(dInfo.CompiledTimestamp);
                    // An empty string here means the document was never compiled (timestamp at or
                    // before DateTime.MinValue).
                    if (_compiledDate.Text == string.Empty)
                    {
                        _compiledDate.Text = _sCONST_DOC_NOT_COMPILED;
                    }
                    _dbHelper.GetUserInfo(dInfo.CompiledBy.ToString(), ref sLastName, ref sFirstName, ref sMiddleName);
                    if ((sMiddleName == string.Empty) && (sLastName == string.Empty))
                    {
                        _compiledBy.Text = _sCONST_UNKNOWN;
                    }
                    else
                    {
                        _compiledBy.Text = sMiddleName + ", " + sLastName + " " + sFirstName;
                    }
                    // Same rule as the other constructor: compiled before modified means the
                    // changes are not compiled.
                    if (dInfo.CompiledTimestamp < dInfo.ModifyTimestamp)
                    {
                        _lCompileupToDate.Text = _sCONST_NOT_COMPILED;
                    }
                    else
                    {
                        _lCompileupToDate.Text = _sCONST_COMPILED;
                    }

                    // Loaded only when the document was found, and before GetProperties, which
                    // needs it through SetMacroProperty.
                    _aryPropertyMacros = _dbHelper.GetAllPropertyMacroInfos();
                    GetProperties(dInfo.Title);
                    if ((_lvProperties != null) && (_lvProperties.Items.Count > 0))
                    {
                        _lvProperties.Items[0].Selected = true;
                    }
                }

                // This view never allows edits, whatever the document's ReadOnly flag or the
                // user's rights.
                _description.ReadOnly = true;
                _title.ReadOnly = true;

                // Runs after the rows are final, so the snapshot matches what the user first sees.
                GetAssignedMacros();
                _bCanModifyDocument = false;
                if (!_bCanModifyDocument)
                {
                    _title.ReadOnly = true;
                    _description.ReadOnly = true;
                }
                // Enabled last, so only the user's own edits trigger SetModified.
                _bInfoLoaded = true;
            }
            catch (Exception ex)
            {
                throw new Exception("Fail to load document properties dialog.", ex);
            }
        }

        /// <summary>
        /// Drops the helper references before the base Form disposes the child controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                // Nothing in the dialog should use the helpers after disposal; they are not needed
                // once the form is gone.
                _dbHelper = null;
                _errorHandler = null;
            }
            base.Dispose(disposing);
        }
        #endregion

        #region methods


        #region control events
        /// <summary>
        /// Applies the theme's two colours; gradient controls run from the light colour to the
        /// normal one, except gradientLabel12, which runs the other way. If any assignment throws,
        /// the rest are skipped and keep their designer colours, and the error goes to
        /// _errorHandler.
        /// </summary>
        public void SetFormColors()
        {
            try
            {
                this.BackColor = GlobalSettings.CurrentTheme.FormLightColor;
                panel2.BackColor = GlobalSettings.CurrentTheme.FormColor;
                panel1.BackColor = GlobalSettings.CurrentTheme.FormColor;
                groupBox1.BackColor = GlobalSettings.CurrentTheme.FormLightColor;
                groupBox2.BackColor = GlobalSettings.CurrentTheme.FormLightColor;
                groupBox4.BackColor = GlobalSettings.CurrentTheme.FormLightColor;
                groupBox5.BackColor = GlobalSettings.CurrentTheme.FormLightColor;
                groupBox6.BackColor = GlobalSettings.CurrentTheme.FormLightColor;
                gradientLabel11.ColorBegin = GlobalSettings.CurrentTheme.FormLightColor;
                gradientLabel11.ColorEnd = GlobalSettings.CurrentTheme.FormColor;
                gradientLabel12.ColorBegin = GlobalSettings.CurrentTheme.FormColor;
                gradientLabel12.ColorEnd = GlobalSettings.CurrentTheme.FormLightColor;
                _generalTabPage.BackColor = GlobalSettings.CurrentTheme.FormColor;
                _macrosTabPage.BackColor = GlobalSettings.CurrentTheme.FormColor;
                _plPropertyMacros.ColorBegin = GlobalSettings.CurrentTheme.FormLightColor;
                _plPropertyMacros.ColorEnd = GlobalSettings.CurrentTheme.FormColor;
                _plGeneral.ColorBegin = GlobalSettings.CurrentTheme.FormLightColor;
                _plGeneral.ColorEnd = GlobalSettings.CurrentTheme.FormColor;
                _plProperty.ColorBegin = GlobalSettings.CurrentTheme.FormLightColor;
                _plProperty.ColorEnd = GlobalSettings.CurrentTheme.FormColor;
                _plProperty.NGBorderBeginColor = GlobalSettings.CurrentTheme.FormColor;
                _location.BackColor = GlobalSettings.CurrentTheme.FormColor;
            }

            catch (System.Exception ex)
            {
                _errorHandler.HandleException(ex, "Fail to set form colors.");
            }

        }
        #endregion


        /// <summary>
        /// Gets current document's description.
        /// </summary>
        public string Description
        {
            // Reads the text box directly, so callers get unsaved edits as well.
            get
            {
                return _description.Text;
            }
        }

        /// <summary>
        /// Gets current document's title.
        /// </summary>
        public string Title
        {
            // Reads the text box directly, so callers get unsaved edits as well.
            get
            {
                return _title.Text;
            }
        }

        /// <summary>
        /// Gets whether database has been modified.
        /// </summary>
        public bool IsDatabaseModified
        {
            get
            {
                // False after OK, No or an unmodified close; true only after Yes followed by a
                // successful Save.
                return _bDatabaseModified;
            }

        }

        /// <summary>
        /// Occurs when form is closed.
        /// </summary>
        private void OnFormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            // Decides whether the close goes ahead: OK closes silently; with edits the user picks
            // Yes (validate and save), No (discard) or Cancel (stay open); without edits it simply
            // closes.
            try
            {
                // OK skips the prompt even when _bModified is set, and reports that the database
                // was not changed.
                if (_bOKClicked)
                {
                    _bDatabaseModified = false;
                    return;
                }
                if (_bModified)
                {
                    // The dialog's own caption is used as the message box title.
                    DialogResult dr = MessageBox.Show(this, "Do you want to save changes to document properties?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
                    if (dr == DialogResult.Yes)
                    {
                        // ValidateText has already shown its error; cancelling keeps the dialog
                        // open so the user can correct the field.
                        if (!ValidateText())
                        {
                            e.Cancel = true;
                        }
                        else if (Save())
                        {
                            // Reported to the caller through IsDatabaseModified.
                            _bDatabaseModified = true;
                        }
                        else
                        {
                            // A failed save also keeps the dialog open, so no edits are lost.
                            e.Cancel = true;
                        }
                    }
                    else if (dr == DialogResult.No)
                    {
                        _bDatabaseModified = false;
                    }
                    else if (dr == DialogResult.Cancel)
                    {
                        // Cancel returns the user to the dialog with the edits still in place.
                        e.Cancel = true;
                    }
                }
                else
                {
                    _bDatabaseModified = false;
                }
            }
            catch (Exception ex)
            {
                // An exception is only reported; the close goes ahead unless e.Cancel had already
                // been set.
                _errorHandler.HandleException(ex, "Fail to close form.");
            }
        }

        /// <summary>
        /// Saves current document's properties.
        /// </summary>
        private bool Save()
        {
            return true;
        }

        /// <summary>
        /// Validates the input text.
        /// </summary>
        /// <returns>Returns true if all inputs are valid.</returns>
        private bool ValidateText()
        {
            // validate description
            try
            {
                // The validator reports problems by throwing; the catch turns that into a message
                // box and false.
                Utilities.ValidateStringCharacters("Document Description", _description.Text);
            }
            catch (Exception ex)
            {
                MessageBox.Show("The specified description contains invalid characters.\n\nError: " +
                    ex.Message, GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            // validate title
            try
            {
                // The title must pass both the character check and the filename check. Description
                // is checked first, so only the first failing field is reported.
                Utilities.ValidateStringCharacters("Document Title", _title.Text);
                Utilities.ValidateFilename(_title.Text);
            }
            catch (Exception ex)
            {
                MessageBox.Show("The specified document name is invalid.\n\nError: " +
                    ex.Message, GlobalSettings.ApplicationTitle, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return false;
            }

            return true;
        }

        /// <summary>
        /// Gets the string representation of the DateTime variable.
        /// </summary>
        private string GetDateString(DateTime dt)
        {
            // Returns an empty string for timestamps at or before DateTime.MinValue, and callers
            // replace it with their own text. Dates on the local clock's current day get "Today, "
            // and the day before gets "Yesterday, "; other dates show the weekday instead. For
            // example, a time of 23:59 on the previous day reads "Yesterday, ..." even when only
            // minutes have passed. All forms use a 12-hour clock with AM/PM.
            if (dt > DateTime.MinValue)
            {
                if (dt.Date == DateTime.Now.Date)
                {
                    return "Today, " + dt.ToString("MMMM dd, yyyy, hh:mm:ss tt");
                }
                if (dt.Date == DateTime.Now.Date.AddDays(-1))
                {
                    return "Yesterday, " + dt.ToString("MMMM dd, yyyy, hh:mm:ss tt");
                }
                return dt.ToString("dddd, MMMM dd, yyyy, hh:mm:ss tt");
            }
            return string.Empty;
        }
        #region _bnNewMacro_Click
        /// <summary>
        /// Creates new property macro.
        /// </summary>

        private void _bnNewMacro_Click(object sender, EventArgs e)
        {
            // Hidden in the designer; if shown, it only points the user to Document Builder.
            MessageBox.Show(this, "Please use Document Builder to insert property macro.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        #endregion

        #region _bnEditMacro_Click
        /// <summary>
        /// Edits/Views assigned property macro.
        /// </summary>
        private void _bnEditMacro_Click(object sender, EventArgs e)
        {
            // Hidden in the designer; if shown, it only points the user to Document Builder.
            MessageBox.Show(this, "Please use Document Builder to edit property macro.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        #endregion
        #region GetProperties
        /// <summary>
        /// Gets the _lvProperties values.
        /// </summary>
        private void GetProperties(string documentName)
        {
            // Records the macro assignment of each current row before the rows are cleared, so
            // SetMacroProperty can restore it on the new rows.
            _hashMacrosHistory.Clear();
            for (int i = 0; i < _lvProperties.Items.Count; i++)
            {
                if (_lvProperties.Items[i].Tag != null)
                {
                    _hashMacrosHistory.Add(_lvProperties.Items[i].Name.ToUpper(), ((PropertyMacroInfo)_lvProperties.Items[i].Tag).Id);
                }
            }

            //Get property Built-In.
            ListViewItem[] aryLVIBuiltIn = new ListViewItem[_aryPropNames.Length];
            // Builds fresh built-in rows; each gets a second sub-item, so later code can write
            // SubItems[1] without checking.
            for (int i = 0; i < aryLVIBuiltIn.Length; i++)
            {
                ListViewItem lvi = new ListViewItem();
                lvi.Text = _aryPropNames[i];
                lvi.Tag = null;
                if (i == 0)
                {
                    lvi.Name = "DESCRIPTION";
                    ListViewItem.ListViewSubItem sbi = new ListViewItem.ListViewSubItem();
                    sbi.Text = _title.Text;
                    lvi.SubItems.Add(sbi);
                    // With item style on, the row starts in one font; GetPropertySubitem turns it
                    // off when it sets a bold macro sub-item.
                    lvi.UseItemStyleForSubItems = true;
                }
                else if (i == 1)
                {
                    lvi.Name = "CATEGORIES";
                    ListViewItem.ListViewSubItem sbi = new ListViewItem.ListViewSubItem();
                    sbi.Text = string.Empty;
                    lvi.SubItems.Add(sbi);
                    lvi.UseItemStyleForSubItems = true;
                }
                // Tooltip format is "Property, Setting", for example "Categories, " when the
                // setting is empty.
                lvi.ToolTipText = lvi.Text + ", " + lvi.SubItems[1].Text;
                aryLVIBuiltIn[i] = lvi;
            }
            // The selection is kept by Name because Clear discards the items themselves; it is
            // restored after the rebuild.
            string selectedSubItemName = string.Empty;
            if (_lvProperties.SelectedItems.Count > 0)
            {
                selectedSubItemName = _lvProperties.SelectedItems[0].Name;
            }
            _lvProperties.Items.Clear();
            _lvProperties.Items.AddRange(aryLVIBuiltIn);
            // Looks up stored properties by the loaded document's Title, not by the documentName
            // parameter. Only the first DESCRIPTION entry is considered, because of the break.
            List<PropertyMacroInfo.DocProperties> dProperties = _dbHelper.GetDocProperties(_dInfoHistory.Title);
            foreach (PropertyMacroInfo.DocProperties dp in dProperties)
            {
                if (dp.PropertyName == "DESCRIPTION")
                {
                    if (_lvProperties.Items["DESCRIPTION"].SubItems[1].Text != dp.PropertyValue)
                    {
                        // A differing stored value is shown in italics and tagged as text, which
                        // sets it apart from both the default and macro rows.
                        _lvProperties.Items["DESCRIPTION"].SubItems[1].Text = dp.PropertyValue;
                        _lvProperties.Items["DESCRIPTION"].SubItems[1].Font = _fontItalic;
                        _lvProperties.Items["DESCRIPTION"].Tag = ItemType.text;
                    }
                    break;
                }
            }
            // Runs after the stored Description value, so a matching macro overwrites that row's
            // setting.
            SetMacroProperty(documentName);
            // The string indexer returns null when no item has that key, including when nothing
            // was selected and the key is empty.
            if (_lvProperties.Items[selectedSubItemName] != null)
            {
                _lvProperties.Items[selectedSubItemName].Selected = true;
            }
        }

        /// <summary>
        /// Sets property macro and its tag value if property has macro.
        /// </summary> 
        private void SetMacroProperty(string documentName)
        {
            // Two modes. When earlier assignments were recorded, only a macro whose Id matches the
            // recorded Id for its row is re-applied. Otherwise every macro whose TemplateFile
            // matches documentName, ignoring case, is offered to each built-in row.
            // GetPropertySubitem applies it only where the SubType matches the row Name, so when
            // several macros match one row, the last in the array wins.
            if ((_aryPropertyMacros != null) && (_aryPropertyMacros.Length > 0))
            {
                int iLength = _aryPropertyMacros.Length;
                for (int i = 0; i < iLength; i++)
                {
                    PropertyMacroInfo pMacroInfo = _aryPropertyMacros[i];
                    if (_hashMacrosHistory.Count > 0)
                    {
                        if (_hashMacrosHistory.ContainsKey(pMacroInfo.SubType.ToUpper()))
                        {
                            string macroID = _hashMacrosHistory[pMacroInfo.SubType.ToUpper()].ToString();
                            if (macroID == pMacroInfo.Id)
                            {
                                GetPropertySubitem(pMacroInfo, _lvProperties.Items[pMacroInfo.SubType.ToUpper()]);
                            }
                        }
                    }
                    else if (pMacroInfo.TemplateFile.ToUpper() == documentName.ToUpper())
                    {
                        // Rows are reached by index, because _aryPropNames and the rebuilt rows
                        // share the same order.
                        for (int j = 0; j < _aryPropNames.Length; j++)
                        {
                            GetPropertySubitem(pMacroInfo, _lvProperties.Items[j]);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Marks a row as driven by a macro, showing "macro: {Name}" in bold with the macro as its
        /// Tag, but only when the macro's SubType equals the row Name ignoring case and the row has
        /// a setting sub-item. Turning UseItemStyleForSubItems off lets the sub-item keep its own
        /// bold font.
        /// </summary>
        private void GetPropertySubitem(PropertyMacroInfo mInfo, ListViewItem lvi)
        {
            if ((lvi.SubItems.Count > 1) && (mInfo.SubType.ToUpper() == lvi.Name.ToUpper()))
            {
                lvi.SubItems[1].Text = "macro: {" + mInfo.Name + "}";
                lvi.Tag = mInfo;
                lvi.UseItemStyleForSubItems = false;
                lvi.SubItems[1].Font = _fontBold;
                lvi.ToolTipText = lvi.Text + ", " + lvi.SubItems[1].Text;
            }
        }

        /// <summary>
        /// Fills the macro list with the macros whose SubType matches the property name, ignoring
        /// case. Names are compared in upper case and only the first macro with a given name is
        /// kept; for example "Macro1" and "MACRO1" give one row, with the first one's description.
        /// Clearing first means that changing the selected property replaces the list, and with no
        /// macros loaded the list stays empty.
        /// </summary>
        private void GetPropertyMacros(string propertyName)
        {
            _lvMacro.Items.Clear();
            if ((_aryPropertyMacros != null) && (_aryPropertyMacros.Length > 0))
            {
                ArrayList macroNames = new ArrayList();
                int leLength = _aryPropertyMacros.Length;
                ArrayList macroList = new ArrayList();
                for (int i = 0; i < leLength; i++)
                {
                    PropertyMacroInfo pInfo = _aryPropertyMacros[i];
                    if ((pInfo.SubType.ToUpper() == propertyName.ToUpper()) && (!macroNames.Contains(pInfo.Name.ToUpper())))
                    {
                        ListViewItem lvi = new ListViewItem();
                        lvi.Text = pInfo.Name;
                        lvi.Name = pInfo.Name.ToUpper();
                        lvi.SubItems.Add(pInfo.Description);
                        lvi.Tag = pInfo;
                        macroList.Add(lvi);
                        macroNames.Add(lvi.Name);
                        lvi.ToolTipText = lvi.Text + ", " + lvi.SubItems[1].Text;
                    }
                }

                // Copied into a typed array for a single AddRange call.
                ListViewItem[] lviTotal = new ListViewItem[macroList.Count];
                for (int i = 0; i < macroList.Count; i++)
                {
                    lviTotal[i] = (ListViewItem)macroList[i];
                }
                _lvMacro.Items.AddRange(lviTotal);
            }
        }
        #endregion

        #region _bnDeleteMacro_Click
        /// <summary>
        /// Deletes specified property macros.
        /// </summary>
        private void _bnDeleteMacro_Click(object sender, EventArgs e)
        {
            MessageBox.Show(this, "Please use Document builder to delete property macro.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        #endregion


        #region _lvMacro_DoubleClick
        /// <summary>
        /// Edit property macro.
        /// </summary>
        private void _lvMacro_DoubleClick(object sender, System.EventArgs e)
        {
            MessageBox.Show(this, "Please use Document Builder to edit file properties.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        #endregion

        #region _bnResetProperty_Click
        /// <summary>
        /// Resets/Removes selected property.
        /// </summary>
        private void _bnResetProperty_Click(object sender, EventArgs e)
        {
            MessageBox.Show(this, "Please use Document Builder to reset the property.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        #endregion

        #region _documentTabControl_SelectedIndexChanged
        private void _documentTabControl_SelectedIndexChanged(object sender, System.EventArgs e)
        {
        }
        #endregion

        /// <summary>
        /// Wired to both the title and the description TextChanged events, so either edit
        /// re-evaluates the modified state.
        /// </summary>
        private void _title_TextChanged(object sender, EventArgs e)
        {
            SetModified();
        }

        #region GetAssignedMacros
        /// <summary>
        /// Gets assigened macros.
        /// </summary>
        private void GetAssignedMacros()
        {
            // A new table on each call, so the snapshot always describes the rows as they are now;
            // keys are row Names.
            _hashOriginalMacros = new Hashtable();
            for (int i = 0; i < _lvProperties.Items.Count; i++)
            {
                if (_lvProperties.Items[i].Tag is PropertyMacroInfo)
                {
                    _hashOriginalMacros.Add(_lvProperties.Items[i].Name, _lvProperties.Items[i].Tag);
                }
                else
                {
                    // Rows without a macro record their setting text, which relies on each row
                    // having a second sub-item.
                    _hashOriginalMacros.Add(_lvProperties.Items[i].Name, _lvProperties.Items[i].SubItems[1].Text);
                }
            }
        }
        #endregion

        #region SetModified
        /// <summary>
        /// Sets modified flag.
        /// </summary>
        private void SetModified()
        {
            // Ignored until loading ends. Title, description and macro rows are all compared
            // against what was loaded, so undoing an edit clears the flag and disables Apply
            // again.
            if (_bInfoLoaded)
            {
                if ((_title.Text != _dInfoHistory.Title) ||
                    (_description.Text != _dInfoHistory.Description) ||
                    IsPropertyMacroModified())
                {
                    _bModified = true;
                    _bnApply.Enabled = true;
                }
                else
                {
                    _bModified = false;
                    _bnApply.Enabled = false;
                }
            }
        }
        #endregion

        #region IsPropertyMacroModified
        /// <summary>
        /// Checks if property macro is modified.
        /// </summary>
        private bool IsPropertyMacroModified()
        {
            // Three cases count as a change: a row whose Tag is now null but had a recorded
            // original value; a row holding a macro whose Id differs from the string form of the
            // recorded original; and a row missing from the snapshot that now has any Tag.
            for (int i = 0; i < _lvProperties.Items.Count; i++)
            {
                if (_hashOriginalMacros.ContainsKey(_lvProperties.Items[i].Name))
                {
                    string originalValue = null;
                    if (_hashOriginalMacros[_lvProperties.Items[i].Name] != null)
                    {
                        originalValue = _hashOriginalMacros[_lvProperties.Items[i].Name].ToString();
                    }
                    if ((_lvProperties.Items[i].Tag == null) && (originalValue != null))
                    {
                        return true;
                    }
                    if ((_lvProperties.Items[i].Tag is PropertyMacroInfo) && (((PropertyMacroInfo)_lvProperties.Items[i].Tag).Id != originalValue))
                    {
                        return true;
                    }
                }
                else if (_lvProperties.Items[i].Tag != null)
                {
                    return true;
                }
            }
            return false;
        }
        #endregion

        #region _okButton_Click
        private void _okButton_Click(object sender, System.EventArgs e)
        {
            // Set before Close so OnFormClosing skips the save prompt.
            _bOKClicked = true;
            this.Close();
        }
        #endregion

        #region _bnApply_Click
        /// <summary>
        /// Save all properties.
        /// </summary>
        private void _bnApply_Click(object sender, System.EventArgs e)
        {

        }
        #endregion

        #region _bnCancel_Click
        private void _bnCancel_Click(object sender, EventArgs e)
        {
            // Goes through OnFormClosing, which asks about saving when there are unsaved edits.
            this.Close();
        }
        #endregion

        #region _lvMacro_SelectedIndexChanged
        private void _lvMacro_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Refreshes the selected macro's tooltip as "Name, Description".
            if ((_lvMacro.SelectedItems.Count > 0) && (_lvMacro.SelectedItems[0].SubItems.Count > 1))
            {
                _lvMacro.SelectedItems[0].ToolTipText = _lvMacro.SelectedItems[0].Text + ", " +
                    _lvMacro.SelectedItems[0].SubItems[1].Text;
            }
        }
        #endregion

        #region _lvProperties_SelectedIndexChanged
        private void _lvProperties_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Shows the macros for the selected row's Name (DESCRIPTION or CATEGORIES); when the
            // selection is cleared, the macro list is left as it was.
            if (_lvProperties.SelectedItems.Count > 0)
            {
                GetPropertyMacros(_lvProperties.SelectedItems[0].Name);
            }
        }

        #endregion
        #endregion
        /// <summary>
        /// Creates and lays out all controls and wires their events, including the description box
        /// to _title_TextChanged. The sample rows it adds to both list views are replaced at
        /// runtime: GetProperties clears _lvProperties and GetPropertyMacros clears _lvMacro. The
        /// macro edit, new, delete and reset buttons and their captions are hidden here.
        /// </summary>
        private void InitializeComponent()
        {
            System.Windows.Forms.ListViewGroup listViewGroup1 = new System.Windows.Forms.ListViewGroup("Added", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup2 = new System.Windows.Forms.ListViewGroup("Assigned", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup3 = new System.Windows.Forms.ListViewGroup("Removed", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewItem listViewItem5 = new System.Windows.Forms.ListViewItem(new System.Windows.Forms.ListViewItem.ListViewSubItem[] {
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "Description"),
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "macro: {TestMacro11}", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204))))}, -1);
            System.Windows.Forms.ListViewItem listViewItem6 = new System.Windows.Forms.ListViewItem(new System.Windows.Forms.ListViewItem.ListViewSubItem[] {
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "Categories"),
            new System.Windows.Forms.ListViewItem.ListViewSubItem(null, "macro: {TestMacro1}", System.Drawing.SystemColors.WindowText, System.Drawing.SystemColors.Window, new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(204))))}, -1);
            System.Windows.Forms.ListViewGroup listViewGroup4 = new System.Windows.Forms.ListViewGroup("Added", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup5 = new System.Windows.Forms.ListViewGroup("Assigned", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewGroup listViewGroup6 = new System.Windows.Forms.ListViewGroup("Removed", System.Windows.Forms.HorizontalAlignment.Left);
            System.Windows.Forms.ListViewItem listViewItem7 = new System.Windows.Forms.ListViewItem(new string[] {
            "TestMacro1",
            "Test macro"}, -1);
            System.Windows.Forms.ListViewItem listViewItem8 = new System.Windows.Forms.ListViewItem(new string[] {
            "TestMacro11",
            "Test macro"}, -1);
            System.Windows.Forms.ListViewItem listViewItem9 = new System.Windows.Forms.ListViewItem(new string[] {
            "TestMacro12",
            "Test macro"}, -1);
            System.Windows.Forms.ListViewItem listViewItem10 = new System.Windows.Forms.ListViewItem(new string[] {
            "TestMacro13",
            "Test Macro"}, -1);
            System.Windows.Forms.ListViewItem listViewItem11 = new System.Windows.Forms.ListViewItem(new string[] {
            "TestMacro14",
            "Test macro"}, -1);
            this.panel2 = new System.Windows.Forms.Panel();
            this._bnApply = new System.Windows.Forms.Button();
            this._bnCancel = new System.Windows.Forms.Button();
            this._generatedCheckBox = new System.Windows.Forms.CheckBox();
            this._okButton = new System.Windows.Forms.Button();
            this.gradientLabel11 = new GalraNo.Controls.GradientLabel();
            this._documentTabControl = new System.Windows.Forms.TabControl();
            this._generalTabPage = new System.Windows.Forms.TabPage();
            this.panel1 = new System.Windows.Forms.Panel();
            this._plGeneral = new GalraNo.Controls.GradientPanel();
            this.label14 = new System.Windows.Forms.Label();
            this.label13 = new System.Windows.Forms.Label();
            this.label12 = new System.Windows.Forms.Label();
            this.label10 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.label8 = new System.Windows.Forms.Label();
            this.label7 = new System.Windows.Forms.Label();
            this.label6 = new System.Windows.Forms.Label();
            this.label5 = new System.Windows.Forms.Label();
            this.label4 = new System.Windows.Forms.Label();
            this.label3 = new System.Windows.Forms.Label();
            this.label2 = new System.Windows.Forms.Label();
            this.label1 = new System.Windows.Forms.Label();
            this._size = new System.Windows.Forms.Label();
            this._practice = new System.Windows.Forms.Label();
            this._enterprise = new System.Windows.Forms.Label();
            this._compiledBy = new System.Windows.Forms.Label();
            this._compiledDate = new System.Windows.Forms.Label();
            this._modifyBy = new System.Windows.Forms.Label();
            this._modifiedDate = new System.Windows.Forms.Label();
            this._createdBy = new System.Windows.Forms.Label();
            this._createdDate = new System.Windows.Forms.Label();
            this._id = new System.Windows.Forms.Label();
            this._lCompileupToDate = new System.Windows.Forms.Label();
            this._title = new System.Windows.Forms.TextBox();
            this.groupBox6 = new System.Windows.Forms.GroupBox();
            this.groupBox5 = new System.Windows.Forms.GroupBox();
            this._location = new System.Windows.Forms.TextBox();
            this.groupBox4 = new System.Windows.Forms.GroupBox();
            this._description = new System.Windows.Forms.TextBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this._macrosTabPage = new System.Windows.Forms.TabPage();
            this._plPropertyMacros = new GalraNo.Controls.GradientPanel();
            this._plProperty = new GalraNo.Controls.GradientPanel();
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.label41 = new System.Windows.Forms.Label();
            this.label42 = new System.Windows.Forms.Label();
            this._bnDeleteMacro = new System.Windows.Forms.Button();
            this._bnResetProperty = new System.Windows.Forms.Button();
            this.label21 = new System.Windows.Forms.Label();
            this.panel3 = new System.Windows.Forms.Panel();
            this._lvProperties = new System.Windows.Forms.ListView();
            this.name = new System.Windows.Forms.ColumnHeader();
            this.Setting = new System.Windows.Forms.ColumnHeader();
            this.label20 = new System.Windows.Forms.Label();
            this.panel4 = new System.Windows.Forms.Panel();
            this._lvMacro = new System.Windows.Forms.ListView();
            this.columnHeader1 = new System.Windows.Forms.ColumnHeader();
            this.columnHeader2 = new System.Windows.Forms.ColumnHeader();
            this.label18 = new System.Windows.Forms.Label();
            this._bnEditMacro = new System.Windows.Forms.Button();
            this.label11 = new System.Windows.Forms.Label();
            this._bnNewMacro = new System.Windows.Forms.Button();
            this.gradientLabel12 = new GalraNo.Controls.GradientLabel();
            this.panel2.SuspendLayout();
            this._documentTabControl.SuspendLayout();
            this._generalTabPage.SuspendLayout();
            this.panel1.SuspendLayout();
            this._plGeneral.SuspendLayout();
            this._macrosTabPage.SuspendLayout();
            this._plPropertyMacros.SuspendLayout();
            this._plProperty.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel4.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel2
            // 
            this.panel2.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.panel2.Controls.Add(this._bnApply);
            this.panel2.Controls.Add(this._bnCancel);
            this.panel2.Controls.Add(this._generatedCheckBox);
            this.panel2.Controls.Add(this._okButton);
            this.panel2.Controls.Add(this.gradientLabel11);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.panel2.Location = new System.Drawing.Point(5, 447);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(346, 35);
            this.panel2.TabIndex = 21;
            // 
            // _bnApply
            // 
            this._bnApply.BackColor = System.Drawing.Color.Transparent;
            this._bnApply.Enabled = false;
            this._bnApply.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._bnApply.Location = new System.Drawing.Point(270, 6);
            this._bnApply.Name = "_bnApply";
            this._bnApply.Size = new System.Drawing.Size(75, 23);
            this._bnApply.TabIndex = 26;
            this._bnApply.Text = "Apply";
            this._bnApply.UseVisualStyleBackColor = false;
            this._bnApply.Click += new System.EventHandler(this._bnApply_Click);
            // 
            // _bnCancel
            // 
            this._bnCancel.BackColor = System.Drawing.Color.Transparent;
            this._bnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._bnCancel.Location = new System.Drawing.Point(193, 6);
            this._bnCancel.Name = "_bnCancel";
            this._bnCancel.Size = new System.Drawing.Size(75, 23);
            this._bnCancel.TabIndex = 25;
            this._bnCancel.Text = "Cancel";
            this._bnCancel.UseVisualStyleBackColor = false;
            this._bnCancel.Click += new System.EventHandler(this._bnCancel_Click);
            // 
            // _generatedCheckBox
            // 
            this._generatedCheckBox.AutoCheck = false;
            this._generatedCheckBox.Location = new System.Drawing.Point(13, 6);
            this._generatedCheckBox.Name = "_generatedCheckBox";
            this._generatedCheckBox.Size = new System.Drawing.Size(87, 24);
            this._generatedCheckBox.TabIndex = 24;
            this._generatedCheckBox.Text = "Generated";
            this._generatedCheckBox.Visible = false;
            // 
            // _okButton
            // 
            this._okButton.BackColor = System.Drawing.Color.Transparent;
            this._okButton.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._okButton.Location = new System.Drawing.Point(117, 7);
            this._okButton.Name = "_okButton";
            this._okButton.Size = new System.Drawing.Size(75, 23);
            this._okButton.TabIndex = 20;
            this._okButton.Text = "OK";
            this._okButton.UseVisualStyleBackColor = false;
            this._okButton.Click += new System.EventHandler(this._okButton_Click);
            // 
            // gradientLabel11
            // 
            this.gradientLabel11.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel11.ColorBegin = System.Drawing.SystemColors.InactiveCaptionText;
            this.gradientLabel11.ColorEnd = System.Drawing.SystemColors.InactiveCaption;
            this.gradientLabel11.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientLabel11.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
            this.gradientLabel11.Location = new System.Drawing.Point(0, 0);
            this.gradientLabel11.MatchParentSize = false;
            this.gradientLabel11.Name = "gradientLabel11";
            this.gradientLabel11.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel11.NGBorderWidth = 1;
            this.gradientLabel11.RoundedEdgeRadius = 0;
            this.gradientLabel11.Size = new System.Drawing.Size(346, 35);
            this.gradientLabel11.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel11.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel11.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.Vertical;
            this.gradientLabel11.TabIndex = 23;
            this.gradientLabel11.WordWrap = true;
            // 
            // _documentTabControl
            // 
            this._documentTabControl.Controls.Add(this._generalTabPage);
            this._documentTabControl.Controls.Add(this._macrosTabPage);
            this._documentTabControl.Dock = System.Windows.Forms.DockStyle.Fill;
            this._documentTabControl.Location = new System.Drawing.Point(5, 5);
            this._documentTabControl.Name = "_documentTabControl";
            this._documentTabControl.SelectedIndex = 0;
            this._documentTabControl.Size = new System.Drawing.Size(346, 442);
            this._documentTabControl.TabIndex = 22;
            this._documentTabControl.SelectedIndexChanged += new System.EventHandler(this._documentTabControl_SelectedIndexChanged);
            // 
            // _generalTabPage
            // 
            this._generalTabPage.BackColor = System.Drawing.SystemColors.InactiveCaption;
            this._generalTabPage.Controls.Add(this.panel1);
            this._generalTabPage.Location = new System.Drawing.Point(4, 22);
            this._generalTabPage.Name = "_generalTabPage";
            this._generalTabPage.Size = new System.Drawing.Size(338, 416);
            this._generalTabPage.TabIndex = 0;
            this._generalTabPage.Text = "General";
            this._generalTabPage.UseVisualStyleBackColor = true;
            // 
            // panel1
            // 
            this.panel1.BackColor = System.Drawing.SystemColors.Control;
            this.panel1.Controls.Add(this._plGeneral);
            this.panel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel1.Location = new System.Drawing.Point(0, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(338, 416);
            this.panel1.TabIndex = 21;
            // 
            // _plGeneral
            // 
            this._plGeneral.ColorBegin = System.Drawing.Color.White;
            this._plGeneral.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this._plGeneral.Controls.Add(this.label14);
            this._plGeneral.Controls.Add(this.label13);
            this._plGeneral.Controls.Add(this.label12);
            this._plGeneral.Controls.Add(this.label10);
            this._plGeneral.Controls.Add(this.label9);
            this._plGeneral.Controls.Add(this.label8);
            this._plGeneral.Controls.Add(this.label7);
            this._plGeneral.Controls.Add(this.label6);
            this._plGeneral.Controls.Add(this.label5);
            this._plGeneral.Controls.Add(this.label4);
            this._plGeneral.Controls.Add(this.label3);
            this._plGeneral.Controls.Add(this.label2);
            this._plGeneral.Controls.Add(this.label1);
            this._plGeneral.Controls.Add(this._size);
            this._plGeneral.Controls.Add(this._practice);
            this._plGeneral.Controls.Add(this._enterprise);
            this._plGeneral.Controls.Add(this._compiledBy);
            this._plGeneral.Controls.Add(this._compiledDate);
            this._plGeneral.Controls.Add(this._modifyBy);
            this._plGeneral.Controls.Add(this._modifiedDate);
            this._plGeneral.Controls.Add(this._createdBy);
            this._plGeneral.Controls.Add(this._createdDate);
            this._plGeneral.Controls.Add(this._id);
            this._plGeneral.Controls.Add(this._lCompileupToDate);
            this._plGeneral.Controls.Add(this._title);
            this._plGeneral.Controls.Add(this.groupBox6);
            this._plGeneral.Controls.Add(this.groupBox5);
            this._plGeneral.Controls.Add(this._location);
            this._plGeneral.Controls.Add(this.groupBox4);
            this._plGeneral.Controls.Add(this._description);
            this._plGeneral.Controls.Add(this.groupBox2);
            this._plGeneral.Dock = System.Windows.Forms.DockStyle.Fill;
            this._plGeneral.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._plGeneral.Location = new System.Drawing.Point(0, 0);
            this._plGeneral.MatchParentSize = false;
            this._plGeneral.Name = "_plGeneral";
            this._plGeneral.NGBorderBeginColor = System.Drawing.Color.Black;
            this._plGeneral.NGBorderWidth = 0;
            this._plGeneral.RoundedEdgeRadius = 0;
            this._plGeneral.Size = new System.Drawing.Size(338, 416);
            this._plGeneral.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._plGeneral.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._plGeneral.TabIndex = 62;
            // 
            // label14
            // 
            this.label14.AutoSize = true;
            this.label14.BackColor = System.Drawing.Color.Transparent;
            this.label14.Location = new System.Drawing.Point(6, 391);
            this.label14.Name = "label14";
            this.label14.Size = new System.Drawing.Size(51, 13);
            this.label14.TabIndex = 85;
            this.label14.Text = "Location:";
            // 
            // label13
            // 
            this.label13.AutoSize = true;
            this.label13.BackColor = System.Drawing.Color.Transparent;
            this.label13.Location = new System.Drawing.Point(6, 370);
            this.label13.Name = "label13";
            this.label13.Size = new System.Drawing.Size(30, 13);
            this.label13.TabIndex = 84;
            this.label13.Text = "Size:";
            // 
            // label12
            // 
            this.label12.AutoSize = true;
            this.label12.BackColor = System.Drawing.Color.Transparent;
            this.label12.Location = new System.Drawing.Point(6, 338);
            this.label12.Name = "label12";
            this.label12.Size = new System.Drawing.Size(49, 13);
            this.label12.TabIndex = 83;
            this.label12.Text = "Practice:";
            // 
            // label10
            // 
            this.label10.AutoSize = true;
            this.label10.BackColor = System.Drawing.Color.Transparent;
            this.label10.Location = new System.Drawing.Point(6, 316);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(57, 13);
            this.label10.TabIndex = 82;
            this.label10.Text = "Enterprise:";
            // 
            // label9
            // 
            this.label9.AutoSize = true;
            this.label9.BackColor = System.Drawing.Color.Transparent;
            this.label9.Location = new System.Drawing.Point(6, 260);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(68, 13);
            this.label9.TabIndex = 81;
            this.label9.Text = "Compiled By:";
            // 
            // label8
            // 
            this.label8.AutoSize = true;
            this.label8.BackColor = System.Drawing.Color.Transparent;
            this.label8.Location = new System.Drawing.Point(6, 236);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(76, 13);
            this.label8.TabIndex = 80;
            this.label8.Text = "Last Compiled:";
            // 
            // label7
            // 
            this.label7.AutoSize = true;
            this.label7.BackColor = System.Drawing.Color.Transparent;
            this.label7.Location = new System.Drawing.Point(6, 202);
            this.label7.Name = "label7";
            this.label7.Size = new System.Drawing.Size(65, 13);
            this.label7.TabIndex = 79;
            this.label7.Text = "Modified By:";
            // 
            // label6
            // 
            this.label6.AutoSize = true;
            this.label6.BackColor = System.Drawing.Color.Transparent;
            this.label6.Location = new System.Drawing.Point(6, 177);
            this.label6.Name = "label6";
            this.label6.Size = new System.Drawing.Size(73, 13);
            this.label6.TabIndex = 78;
            this.label6.Text = "Last Modified:";
            // 
            // label5
            // 
            this.label5.AutoSize = true;
            this.label5.BackColor = System.Drawing.Color.Transparent;
            this.label5.Location = new System.Drawing.Point(6, 151);
            this.label5.Name = "label5";
            this.label5.Size = new System.Drawing.Size(62, 13);
            this.label5.TabIndex = 77;
            this.label5.Text = "Created By:";
            // 
            // label4
            // 
            this.label4.AutoSize = true;
            this.label4.BackColor = System.Drawing.Color.Transparent;
            this.label4.Location = new System.Drawing.Point(6, 125);
            this.label4.Name = "label4";
            this.label4.Size = new System.Drawing.Size(47, 13);
            this.label4.TabIndex = 76;
            this.label4.Text = "Created:";
            // 
            // label3
            // 
            this.label3.AutoSize = true;
            this.label3.BackColor = System.Drawing.Color.Transparent;
            this.label3.Location = new System.Drawing.Point(6, 65);
            this.label3.Name = "label3";
            this.label3.Size = new System.Drawing.Size(59, 13);
            this.label3.TabIndex = 75;
            this.label3.Text = "Comments:";
            // 
            // label2
            // 
            this.label2.AutoSize = true;
            this.label2.BackColor = System.Drawing.Color.Transparent;
            this.label2.Location = new System.Drawing.Point(6, 39);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(71, 13);
            this.label2.TabIndex = 74;
            this.label2.Text = "Document Id:";
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.BackColor = System.Drawing.Color.Transparent;
            this.label1.Location = new System.Drawing.Point(6, 10);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(90, 13);
            this.label1.TabIndex = 73;
            this.label1.Text = "Document Name:";
            // 
            // _size
            // 
            this._size.AutoSize = true;
            this._size.BackColor = System.Drawing.Color.Transparent;
            this._size.Location = new System.Drawing.Point(98, 370);
            this._size.Name = "_size";
            this._size.Size = new System.Drawing.Size(59, 13);
            this._size.TabIndex = 72;
            this._size.Text = "(Unknown)";
            // 
            // _practice
            // 
            this._practice.AutoSize = true;
            this._practice.BackColor = System.Drawing.Color.Transparent;
            this._practice.Location = new System.Drawing.Point(98, 338);
            this._practice.Name = "_practice";
            this._practice.Size = new System.Drawing.Size(59, 13);
            this._practice.TabIndex = 71;
            this._practice.Text = "(Unknown)";
            // 
            // _enterprise
            // 
            this._enterprise.AutoSize = true;
            this._enterprise.BackColor = System.Drawing.Color.Transparent;
            this._enterprise.Location = new System.Drawing.Point(98, 316);
            this._enterprise.Name = "_enterprise";
            this._enterprise.Size = new System.Drawing.Size(59, 13);
            this._enterprise.TabIndex = 70;
            this._enterprise.Text = "(Unknown)";
            // 
            // _compiledBy
            // 
            this._compiledBy.AutoSize = true;
            this._compiledBy.BackColor = System.Drawing.Color.Transparent;
            this._compiledBy.Location = new System.Drawing.Point(98, 260);
            this._compiledBy.Name = "_compiledBy";
            this._compiledBy.Size = new System.Drawing.Size(59, 13);
            this._compiledBy.TabIndex = 69;
            this._compiledBy.Text = "(Unknown)";
            // 
            // _compiledDate
            // 
            this._compiledDate.AutoSize = true;
            this._compiledDate.BackColor = System.Drawing.Color.Transparent;
            this._compiledDate.Location = new System.Drawing.Point(98, 236);
            this._compiledDate.Name = "_compiledDate";
            this._compiledDate.Size = new System.Drawing.Size(76, 13);
            this._compiledDate.TabIndex = 68;
            this._compiledDate.Text = "(Not Compiled)";
            // 
            // _modifyBy
            // 
            this._modifyBy.AutoSize = true;
            this._modifyBy.BackColor = System.Drawing.Color.Transparent;
            this._modifyBy.Location = new System.Drawing.Point(98, 202);
            this._modifyBy.Name = "_modifyBy";
            this._modifyBy.Size = new System.Drawing.Size(59, 13);
            this._modifyBy.TabIndex = 67;
            this._modifyBy.Text = "(Unknown)";
            // 
            // _modifiedDate
            // 
            this._modifiedDate.AutoSize = true;
            this._modifiedDate.BackColor = System.Drawing.Color.Transparent;
            this._modifiedDate.Location = new System.Drawing.Point(98, 177);
            this._modifiedDate.Name = "_modifiedDate";
            this._modifiedDate.Size = new System.Drawing.Size(73, 13);
            this._modifiedDate.TabIndex = 66;
            this._modifiedDate.Text = "(Not Modified)";
            // 
            // _createdBy
            // 
            this._createdBy.AutoSize = true;
            this._createdBy.BackColor = System.Drawing.Color.Transparent;
            this._createdBy.Location = new System.Drawing.Point(99, 151);
            this._createdBy.Name = "_createdBy";
            this._createdBy.Size = new System.Drawing.Size(59, 13);
            this._createdBy.TabIndex = 65;
            this._createdBy.Text = "(Unknown)";
            // 
            // _createdDate
            // 
            this._createdDate.AutoSize = true;
            this._createdDate.BackColor = System.Drawing.Color.Transparent;
            this._createdDate.Location = new System.Drawing.Point(98, 125);
            this._createdDate.Name = "_createdDate";
            this._createdDate.Size = new System.Drawing.Size(59, 13);
            this._createdDate.TabIndex = 64;
            this._createdDate.Text = "(Unknown)";
            // 
            // _id
            // 
            this._id.AutoSize = true;
            this._id.BackColor = System.Drawing.Color.Transparent;
            this._id.Location = new System.Drawing.Point(99, 39);
            this._id.Name = "_id";
            this._id.Size = new System.Drawing.Size(59, 13);
            this._id.TabIndex = 63;
            this._id.Text = "(Unknown)";
            // 
            // _lCompileupToDate
            // 
            this._lCompileupToDate.AutoSize = true;
            this._lCompileupToDate.BackColor = System.Drawing.Color.Transparent;
            this._lCompileupToDate.Location = new System.Drawing.Point(98, 284);
            this._lCompileupToDate.Name = "_lCompileupToDate";
            this._lCompileupToDate.Size = new System.Drawing.Size(136, 13);
            this._lCompileupToDate.TabIndex = 62;
            this._lCompileupToDate.Text = "(Changes are not compiled)";
            // 
            // _title
            // 
            this._title.BackColor = System.Drawing.SystemColors.Window;
            this._title.Location = new System.Drawing.Point(101, 8);
            this._title.MaxLength = 120;
            this._title.Name = "_title";
            this._title.Size = new System.Drawing.Size(220, 20);
            this._title.TabIndex = 38;
            this._title.TextChanged += new System.EventHandler(this._title_TextChanged);
            // 
            // groupBox6
            // 
            this.groupBox6.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.groupBox6.Location = new System.Drawing.Point(9, 225);
            this.groupBox6.Name = "groupBox6";
            this.groupBox6.Size = new System.Drawing.Size(312, 3);
            this.groupBox6.TabIndex = 60;
            this.groupBox6.TabStop = false;
            // 
            // groupBox5
            // 
            this.groupBox5.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.groupBox5.Location = new System.Drawing.Point(9, 114);
            this.groupBox5.Name = "groupBox5";
            this.groupBox5.Size = new System.Drawing.Size(314, 3);
            this.groupBox5.TabIndex = 55;
            this.groupBox5.TabStop = false;
            // 
            // _location
            // 
            this._location.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this._location.BorderStyle = System.Windows.Forms.BorderStyle.None;
            this._location.Location = new System.Drawing.Point(101, 391);
            this._location.Name = "_location";
            this._location.ReadOnly = true;
            this._location.Size = new System.Drawing.Size(220, 13);
            this._location.TabIndex = 53;
            this._location.Text = "(Unknown)";
            // 
            // groupBox4
            // 
            this.groupBox4.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.groupBox4.Location = new System.Drawing.Point(9, 360);
            this.groupBox4.Name = "groupBox4";
            this.groupBox4.Size = new System.Drawing.Size(314, 3);
            this.groupBox4.TabIndex = 50;
            this.groupBox4.TabStop = false;
            // 
            // _description
            // 
            this._description.BackColor = System.Drawing.SystemColors.Window;
            this._description.Location = new System.Drawing.Point(101, 65);
            this._description.MaxLength = 250;
            this._description.Multiline = true;
            this._description.Name = "_description";
            this._description.Size = new System.Drawing.Size(220, 43);
            this._description.TabIndex = 40;
            this._description.TextChanged += new System.EventHandler(this._title_TextChanged);
            // 
            // groupBox2
            // 
            this.groupBox2.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.groupBox2.Location = new System.Drawing.Point(10, 305);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(312, 3);
            this.groupBox2.TabIndex = 48;
            this.groupBox2.TabStop = false;
            // 
            // _macrosTabPage
            // 
            this._macrosTabPage.BackColor = System.Drawing.SystemColors.InactiveCaption;
            this._macrosTabPage.Controls.Add(this._plPropertyMacros);
            this._macrosTabPage.Controls.Add(this.gradientLabel12);
            this._macrosTabPage.Location = new System.Drawing.Point(4, 22);
            this._macrosTabPage.Name = "_macrosTabPage";
            this._macrosTabPage.Size = new System.Drawing.Size(338, 416);
            this._macrosTabPage.TabIndex = 1;
            this._macrosTabPage.Text = "Property Macros";
            this._macrosTabPage.UseVisualStyleBackColor = true;
            // 
            // _plPropertyMacros
            // 
            this._plPropertyMacros.ColorBegin = System.Drawing.Color.White;
            this._plPropertyMacros.ColorEnd = System.Drawing.Color.FromArgb(((int)(((byte)(192)))), ((int)(((byte)(211)))), ((int)(((byte)(243)))));
            this._plPropertyMacros.Controls.Add(this._plProperty);
            this._plPropertyMacros.Controls.Add(this._bnDeleteMacro);
            this._plPropertyMacros.Controls.Add(this._bnResetProperty);
            this._plPropertyMacros.Controls.Add(this.panel3);
            this._plPropertyMacros.Controls.Add(this.label20);
            this._plPropertyMacros.Controls.Add(this.panel4);
            this._plPropertyMacros.Controls.Add(this.label18);
            this._plPropertyMacros.Controls.Add(this._bnEditMacro);
            this._plPropertyMacros.Controls.Add(this.label11);
            this._plPropertyMacros.Controls.Add(this._bnNewMacro);
            this._plPropertyMacros.Controls.Add(this.label21);
            this._plPropertyMacros.Dock = System.Windows.Forms.DockStyle.Fill;
            this._plPropertyMacros.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._plPropertyMacros.Location = new System.Drawing.Point(0, 0);
            this._plPropertyMacros.MatchParentSize = false;
            this._plPropertyMacros.Name = "_plPropertyMacros";
            this._plPropertyMacros.NGBorderBeginColor = System.Drawing.Color.Black;
            this._plPropertyMacros.NGBorderWidth = 0;
            this._plPropertyMacros.RoundedEdgeRadius = 0;
            this._plPropertyMacros.Size = new System.Drawing.Size(338, 416);
            this._plPropertyMacros.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._plPropertyMacros.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._plPropertyMacros.TabIndex = 37;
            // 
            // _plProperty
            // 
            this._plProperty.ColorBegin = System.Drawing.Color.White;
            this._plProperty.ColorEnd = System.Drawing.Color.White;
            this._plProperty.Controls.Add(this.groupBox1);
            this._plProperty.Controls.Add(this.label41);
            this._plProperty.Controls.Add(this.label42);
            this._plProperty.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this._plProperty.Location = new System.Drawing.Point(10, 14);
            this._plProperty.MatchParentSize = false;
            this._plProperty.Name = "_plProperty";
            this._plProperty.NGBorder = GalraNo.Controls.Drawing.NGBorderStyles.None;
            this._plProperty.NGBorderBeginColor = System.Drawing.Color.Lavender;
            this._plProperty.NGBorderWidth = 0;
            this._plProperty.RoundedEdgeRadius = 0;
            this._plProperty.Size = new System.Drawing.Size(319, 51);
            this._plProperty.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._plProperty.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this._plProperty.TabIndex = 53;
            // 
            // groupBox1
            // 
            this.groupBox1.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.groupBox1.Location = new System.Drawing.Point(3, 48);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(320, 3);
            this.groupBox1.TabIndex = 61;
            this.groupBox1.TabStop = false;
            this.groupBox1.Visible = false;
            // 
            // label41
            // 
            this.label41.AutoSize = true;
            this.label41.BackColor = System.Drawing.Color.Transparent;
            this.label41.Location = new System.Drawing.Point(7, 24);
            this.label41.Name = "label41";
            this.label41.Size = new System.Drawing.Size(292, 13);
            this.label41.TabIndex = 45;
            this.label41.Text = "";
            // 
            // label42
            // 
            this.label42.BackColor = System.Drawing.Color.Transparent;
            this.label42.Location = new System.Drawing.Point(4, 5);
            this.label42.Name = "label42";
            this.label42.Size = new System.Drawing.Size(247, 19);
            this.label42.TabIndex = 46;
            this.label42.Text = " Select a property to see available macros.";
            // 
            // _bnDeleteMacro
            // 
            this._bnDeleteMacro.BackColor = System.Drawing.Color.Transparent;
            this._bnDeleteMacro.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._bnDeleteMacro.Location = new System.Drawing.Point(250, 382);
            this._bnDeleteMacro.Name = "_bnDeleteMacro";
            this._bnDeleteMacro.Size = new System.Drawing.Size(83, 23);
            this._bnDeleteMacro.TabIndex = 52;
            this._bnDeleteMacro.Text = "Delete Macro";
            this._bnDeleteMacro.UseVisualStyleBackColor = false;
            this._bnDeleteMacro.Click += new System.EventHandler(this._bnDeleteMacro_Click);
            this._bnDeleteMacro.Visible = false;
            // 
            // _bnResetProperty
            // 
            this._bnResetProperty.BackColor = System.Drawing.Color.Transparent;
            this._bnResetProperty.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._bnResetProperty.Location = new System.Drawing.Point(234, 174);
            this._bnResetProperty.Name = "_bnResetProperty";
            this._bnResetProperty.Size = new System.Drawing.Size(96, 23);
            this._bnResetProperty.TabIndex = 51;
            this._bnResetProperty.Text = "Reset Property";
            this._bnResetProperty.UseVisualStyleBackColor = false;
            this._bnResetProperty.Click += new System.EventHandler(this._bnResetProperty_Click);
            this._bnResetProperty.Visible = false;
            // 
            // label21
            // 
            this.label21.AutoSize = true;
            this.label21.BackColor = System.Drawing.Color.Transparent;
            this.label21.Location = new System.Drawing.Point(165, 192);
            this.label21.Name = "label21";
            this.label21.Size = new System.Drawing.Size(93, 13);
            this.label21.TabIndex = 41;
            this.label21.Text = "Macro Description";
            this.label21.Visible = false;
            // 
            // panel3
            // 
            this.panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel3.Controls.Add(this._lvProperties);
            this.panel3.Location = new System.Drawing.Point(10, 83);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(320, 88);
            this.panel3.TabIndex = 43;
            // 
            // _lvProperties
            // 
            this._lvProperties.Alignment = System.Windows.Forms.ListViewAlignment.Left;
            this._lvProperties.AllowColumnReorder = true;
            this._lvProperties.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.name,
            this.Setting});
            this._lvProperties.FullRowSelect = true;
            listViewGroup1.Header = "Added";
            listViewGroup1.Name = "Added";
            listViewGroup2.Header = "Assigned";
            listViewGroup2.Name = "Assigned";
            listViewGroup3.Header = "Removed";
            listViewGroup3.Name = "Removed";
            this._lvProperties.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            listViewGroup1,
            listViewGroup2,
            listViewGroup3});
            this._lvProperties.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._lvProperties.HideSelection = false;
            listViewItem5.UseItemStyleForSubItems = false;
            listViewItem6.UseItemStyleForSubItems = false;
            this._lvProperties.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem5,
            listViewItem6});
            this._lvProperties.Location = new System.Drawing.Point(-1, 0);
            this._lvProperties.MultiSelect = false;
            this._lvProperties.Name = "_lvProperties";
            this._lvProperties.ShowGroups = false;
            this._lvProperties.ShowItemToolTips = true;
            this._lvProperties.Size = new System.Drawing.Size(319, 86);
            this._lvProperties.TabIndex = 25;
            this._lvProperties.UseCompatibleStateImageBehavior = false;
            this._lvProperties.View = System.Windows.Forms.View.Details;
            this._lvProperties.VirtualListSize = 5;
            this._lvProperties.SelectedIndexChanged += new System.EventHandler(this._lvProperties_SelectedIndexChanged);
            // 
            // name
            // 
            this.name.Text = "File Property";
            this.name.Width = 150;
            // 
            // Setting
            // 
            this.Setting.Text = "Setting";
            this.Setting.Width = 160;
            // 
            // label20
            // 
            this.label20.AutoSize = true;
            this.label20.BackColor = System.Drawing.Color.Transparent;
            this.label20.Location = new System.Drawing.Point(16, 191);
            this.label20.Name = "label20";
            this.label20.Size = new System.Drawing.Size(68, 13);
            this.label20.TabIndex = 40;
            this.label20.Text = "Macro Name";
            this.label20.Visible = false;
            // 
            // panel4
            // 
            this.panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            this.panel4.Controls.Add(this._lvMacro);
            this.panel4.Location = new System.Drawing.Point(11, 207);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(320, 171);
            this.panel4.TabIndex = 42;
            // 
            // _lvMacro
            // 
            this._lvMacro.Alignment = System.Windows.Forms.ListViewAlignment.Left;
            this._lvMacro.AllowColumnReorder = true;
            this._lvMacro.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.columnHeader1,
            this.columnHeader2});
            this._lvMacro.FullRowSelect = true;
            listViewGroup4.Header = "Added";
            listViewGroup4.Name = "Added";
            listViewGroup5.Header = "Assigned";
            listViewGroup5.Name = "Assigned";
            listViewGroup6.Header = "Removed";
            listViewGroup6.Name = "Removed";
            this._lvMacro.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            listViewGroup4,
            listViewGroup5,
            listViewGroup6});
            this._lvMacro.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            this._lvMacro.HideSelection = false;
            this._lvMacro.Items.AddRange(new System.Windows.Forms.ListViewItem[] {
            listViewItem7,
            listViewItem8,
            listViewItem9,
            listViewItem10,
            listViewItem11});
            this._lvMacro.Location = new System.Drawing.Point(-1, -2);
            this._lvMacro.MultiSelect = false;
            this._lvMacro.Name = "_lvMacro";
            this._lvMacro.ShowGroups = false;
            this._lvMacro.ShowItemToolTips = true;
            this._lvMacro.Size = new System.Drawing.Size(319, 169);
            this._lvMacro.TabIndex = 26;
            this._lvMacro.UseCompatibleStateImageBehavior = false;
            this._lvMacro.View = System.Windows.Forms.View.Details;
            this._lvMacro.VirtualListSize = 5;
            this._lvMacro.DoubleClick += new System.EventHandler(this._lvMacro_DoubleClick);
            this._lvMacro.SelectedIndexChanged += new System.EventHandler(this._lvMacro_SelectedIndexChanged);
            // 
            // columnHeader1
            // 
            this.columnHeader1.Text = "Macro Name";
            this.columnHeader1.Width = 150;
            // 
            // columnHeader2
            // 
            this.columnHeader2.Text = "Macro Description";
            this.columnHeader2.Width = 160;
            // 
            // label18
            // 
            this.label18.AutoSize = true;
            this.label18.BackColor = System.Drawing.Color.Transparent;
            this.label18.Location = new System.Drawing.Point(165, 69);
            this.label18.Name = "label18";
            this.label18.Size = new System.Drawing.Size(40, 13);
            this.label18.TabIndex = 39;
            this.label18.Text = "Setting";
            this.label18.Visible = false;
            // 
            // _bnEditMacro
            // 
            this._bnEditMacro.BackColor = System.Drawing.Color.Transparent;
            this._bnEditMacro.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._bnEditMacro.Location = new System.Drawing.Point(181, 382);
            this._bnEditMacro.Name = "_bnEditMacro";
            this._bnEditMacro.Size = new System.Drawing.Size(67, 23);
            this._bnEditMacro.TabIndex = 35;
            this._bnEditMacro.Text = "Edit Macro";
            this._bnEditMacro.UseVisualStyleBackColor = false;
            this._bnEditMacro.Click += new System.EventHandler(this._bnEditMacro_Click);
            this._bnEditMacro.Visible = false;
            // 
            // label11
            // 
            this.label11.AutoSize = true;
            this.label11.BackColor = System.Drawing.Color.Transparent;
            this.label11.Location = new System.Drawing.Point(16, 67);
            this.label11.Name = "label11";
            this.label11.Size = new System.Drawing.Size(65, 13);
            this.label11.TabIndex = 38;
            this.label11.Text = "File Property";
            this.label11.Visible = false;
            // 
            // _bnNewMacro
            // 
            this._bnNewMacro.BackColor = System.Drawing.Color.Transparent;
            this._bnNewMacro.FlatStyle = System.Windows.Forms.FlatStyle.System;
            this._bnNewMacro.Location = new System.Drawing.Point(102, 382);
            this._bnNewMacro.Name = "_bnNewMacro";
            this._bnNewMacro.Size = new System.Drawing.Size(76, 23);
            this._bnNewMacro.TabIndex = 36;
            this._bnNewMacro.Text = "New Macro";
            this._bnNewMacro.UseVisualStyleBackColor = false;
            this._bnNewMacro.Click += new System.EventHandler(this._bnNewMacro_Click);
            this._bnNewMacro.Visible = false;
            // 
            // gradientLabel12
            // 
            this.gradientLabel12.BackColor = System.Drawing.Color.Transparent;
            this.gradientLabel12.ColorBegin = System.Drawing.Color.DarkSlateGray;
            this.gradientLabel12.ColorEnd = System.Drawing.SystemColors.Control;
            this.gradientLabel12.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gradientLabel12.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
            this.gradientLabel12.Location = new System.Drawing.Point(0, 0);
            this.gradientLabel12.MatchParentSize = false;
            this.gradientLabel12.Name = "gradientLabel12";
            this.gradientLabel12.NGBorderBeginColor = System.Drawing.Color.Black;
            this.gradientLabel12.NGBorderWidth = 1;
            this.gradientLabel12.RoundedEdgeRadius = 0;
            this.gradientLabel12.Size = new System.Drawing.Size(338, 416);
            this.gradientLabel12.SpectRelIntensities = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel12.SpectRelPositions = "0.0, 0.4, 0.5, 0.6, 1.0";
            this.gradientLabel12.SpectrumCentering = GalraNo.Controls.Drawing.SpectrumTypes.DiagonalLeftToRightCenter;
            this.gradientLabel12.TabIndex = 0;
            this.gradientLabel12.Text = "This is where all the summary information willl go...like macro count, generation" +
                " count, linked visits...etc.";
            this.gradientLabel12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.gradientLabel12.WordWrap = true;
            // 
            // DocumentProperty
            // 
            this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
            this.BackColor = System.Drawing.SystemColors.InactiveCaptionText;
            this.ClientSize = new System.Drawing.Size(356, 482);
            this.Controls.Add(this._documentTabControl);
            this.Controls.Add(this.panel2);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "DocumentProperty";
            this.Padding = new System.Windows.Forms.Padding(5, 5, 5, 0);
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Document Properties";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.OnFormClosing);
            this.panel2.ResumeLayout(false);
            this._documentTabControl.ResumeLayout(false);
            this._generalTabPage.ResumeLayout(false);
            this.panel1.ResumeLayout(false);
            this._plGeneral.ResumeLayout(false);
            this._plGeneral.PerformLayout();
            this._macrosTabPage.ResumeLayout(false);
            this._plPropertyMacros.ResumeLayout(false);
            this._plPropertyMacros.PerformLayout();
            this._plProperty.ResumeLayout(false);
            this._plProperty.PerformLayout();
            this.panel3.ResumeLayout(false);
            this.panel4.ResumeLayout(false);
            this.ResumeLayout(false);

        }
        public event OnApplyClickDelegate OnApplyClick;
        public delegate void OnApplyClickDelegate();
    }
    #endregion
}
