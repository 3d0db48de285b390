using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Security;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Epm.Components.Images;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Data;
using System.Runtime.Serialization.Formatters.Binary;

namespace GalraNo.Shared.Letters
{
public partial class LettersList : Form
    {
        /// <summary>
        /// Kept as a single space, so any code that trims or checks this value for emptiness will
        /// treat it as blank.
        /// </summary>
        const string strLetterVersion = " ";

        // constructor and class variables.
        private int addedRowIndex; //summary: what is the row index of the added/copied row to the datagridview.
        /// <summary>
        /// Holds every letter returned for the selected type, hidden ones included. Grid rows are
        /// matched back to entries here by FormID, compared in lower case.
        /// </summary>
        private List<Letter> _letters;
        /// <summary>
        /// After BindLetterTypes runs, this holds only the types whose DeleteIndicator is "N".
        /// Hidden types are dropped from the combo box.
        /// </summary>
        private List<LetterType> _LetterTypes;

        public List<Letter> Letters
        {
            get { return _letters; }
            set { _letters = value; }
        }
        /// <summary>
        /// Set again on every row selection from the selected letter's DeleteIndicator.
        /// CreateContextMenu reads it to choose between the Hide menu and the UnHide/Delete menu.
        /// </summary>
        private bool blnShowHidden = false; //keeps track of how we should show the context menu by checking if the letter is hidden or not.

        /// <summary>
        /// Nothing in this file reads or fills this list.
        /// </summary>
        public List<Letter> _lettersUnHidden = new List<Letter>();  // used for selecting new inserted letters

        /// <summary>
        /// True while the Copy or Edit submenu is open. While it is true, the MouseLeave handler
        /// does not hide the strip, so a click on a submenu item can still fire.
        /// </summary>
        bool blnOnDropDownMenu = false;  //keeps track of if we are hiding the context menu since new sub items where not indicating being hovered over even though we were.
        ImageList _ImgList = new ImageList();

        /// <summary>
        /// Backing table for the grid. Its column names match the grid columns' DataPropertyName
        /// values, so renaming one side breaks the binding.
        /// </summary>
        DataTable _dtLetters = new DataTable();
        /// <summary>
        /// The Letter_Type of the most recent copied type. BindLetterTypes selects it only when
        /// isLetterTypeCopy is set.
        /// </summary>
        string strLetterTypeCopyID = string.Empty;
        /// <summary>
        /// Both flags are reset to false at the end of BindLetterTypes, so each one affects only
        /// the next rebind.
        /// </summary>
        bool isLetterTypeEdit; // used when redrawing the Letter Types after edit or create
        bool isLetterTypeCopy; // used when redrawing the Letter Types after copy
        /// <summary>
        /// The name cell's value captured when editing starts. It lets the duplicate-name check
        /// accept a name that is unchanged apart from case.
        /// </summary>
        string PreEditLetterName = string.Empty;
        /// <summary>
        /// The type selected before the letter type editor opened. It is used to put that selection
        /// back after the rebind.
        /// </summary>
        string strLetterTypeID = string.Empty;

        //used in editing of name and description cells.
        int nameMaxDataLength = 40; //Desktop Constraint: NameMaxDataLength
        /// <summary>
        /// Applied as MaxInputLength on the Name and Description columns in LettersList_Load.
        /// </summary>
        int descMaxDataLength = 40; //Desktop Constraint: NameDescriptionMaxDataLength

        #region Enumerations
        //summary: this enum is the mode used when opening the letters list via the client root.
        //This is so the Wizard App can open directly into edit mode or create mode.
        //in the list we return a value so the Letter editor knows what to do when called.
        public enum LetterMode
        {
            Edit,
            Create

        }
        #endregion

        #region Properties
        /// <summary>
        /// Set to Create or Edit before the editor opens. Only CreateNewLetter passes it on to the
        /// LetterEditor.
        /// </summary>
        public LettersList.LetterMode LetterModeType { get; set; }
        /// <summary>
        /// True for the whole of LettersList_Load, so the combo box and checkbox change events do
        /// not run BindLetters while the types are still being bound.
        /// </summary>
        public bool IsLoading { get; set; }
        public Letter CurrentLetter { get; set; }

        public ImageList ImgList
        {
            get { return _ImgList; }
        }

        public List<LetterType> LetterTypes
        {
            get { return _LetterTypes; }
            set { _LetterTypes = value; }
        }
        #endregion

        #region Overrides and Constructors
       
        
        //summary: create the initial parts of the list so it can start drawing and getting data.
        public LettersList( MITAREXMisc misc, MITAREXSecurity security, bool TypeEdit)
        {
            //get the components for the form.
            InitializeComponent();

            //we cannot open the letter wizard if the misc and security parts are null as those make the rest of the letter work.
            if (misc == null) { throw new ArgumentNullException("MISC", "MITAREXMisc cannot be null."); }
            // Both checks come before anything is stored in Helper. The repositories created below
            // depend on Helper.MISC and Helper.Security.
            if (security == null) { throw new ArgumentNullException("Security", "NGEPMSecurity cannot be null."); }
            Helper.MISC = misc;
            Helper.Security = security;
            // This must come after Helper.MISC and Helper.Security are assigned, because the user
            // details are read through the repository.
            LetterRepository lr = new LetterRepository(); 
            Helper.UserDetail = lr.GetUserDetails();
            InitForm();
        }
        #endregion

        #region Private Methods
            //summary: preconfigure the list form.
        private void InitForm()
        {
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            menuStrip1.AllowMerge = false;
            #region table - _dtLetters
            // The column order gives the grid indexes used in the code: 0 is id, 1 is icon, 2 is
            // name, 3 is description, 4 is creator and 5 is use header. The edit handlers switch
            // on these numbers.
            _dtLetters.Columns.Add(new DataColumn("dgvLetterId", typeof(string)));
            _dtLetters.Columns.Add(new DataColumn("dgvIcon", typeof(Image)));
            _dtLetters.Columns.Add(new DataColumn("dgvName", typeof(string)));
            _dtLetters.Columns.Add(new DataColumn("dgvDescription", typeof(string)));
            _dtLetters.Columns.Add(new DataColumn("dgvCreator", typeof(string)));
            _dtLetters.Columns.Add(new DataColumn("dgvUseHeader", typeof(int)));
            #endregion
        }

        //summary: create a letter right click menu depending on the mode we are in.
        //this context menu will change based on the state of the letter being not hidden or hidden and also relative to the permissions.
        private ContextMenuStrip CreateContextMenu(bool blnShowHidden)
        {
            // A new strip is built on every right click. The item order fixes the indexes used by
            // SetContextMenuPermissions: 0 New, 1 Open, 2 Copy, 3 Edit, 4 Hide or UnHide, 5
            // Delete.
            ContextMenuStrip cms = new ContextMenuStrip();
            ToolStripMenuItem tsmiNew = new ToolStripMenuItem("New...");
            tsmiNew.Click += new EventHandler(mnuNewLetter_Click);
            ToolStripMenuItem tsmiOpen = new ToolStripMenuItem("Open...");
            tsmiOpen.Click += new EventHandler(mnuOpenLetter_Click);
            
            ToolStripMenuItem tsmiCopy = new ToolStripMenuItem("Copy");
            tsmiCopy.DropDownItems.Add("Saved Letter", null, new EventHandler(mnuCopySavedLetter_Click));
            tsmiCopy.DropDownOpened += new EventHandler(mnuCopyLetter_DropDownOpened);
            tsmiCopy.DropDownClosed += new EventHandler(mnuCopyLetter_DropDownClosed);

            ToolStripMenuItem tsmiEdit = new ToolStripMenuItem("Edit");
            tsmiEdit.DropDownItems.Add("Edit Name", null, new EventHandler(mnuEditName_Click));
            tsmiEdit.DropDownItems.Add("Edit Description", null, new EventHandler(mnuEditDescription_Click));
            tsmiEdit.DropDownItems.Add("Edit Header", null, new EventHandler(mnuEditHeader_Click));
            tsmiEdit.DropDownOpened += new EventHandler(mnuEditLetter_DropDownOpened);
            tsmiEdit.DropDownClosed += new EventHandler(mnuEditLetter_DropDownClosed);


            // When showHidden is false the strip has five items. When it is true it has six, and
            // the last two are UnHide and Delete.
            if (!blnShowHidden)
            {

                ToolStripMenuItem tsmiHide = new ToolStripMenuItem("Hide");
                tsmiHide.Click += new EventHandler(mnuHideLetter_Click);
                cms.Items.AddRange(new ToolStripItem[] { tsmiNew, tsmiOpen, tsmiCopy, tsmiEdit, tsmiHide });
            }
            else
            {
                ToolStripMenuItem tsmiUnHide = new ToolStripMenuItem("UnHide");
                tsmiUnHide.Click += new EventHandler(mnuUnHideLetter_Click);
                ToolStripMenuItem tsmiDelete = new ToolStripMenuItem("Delete");
                tsmiDelete.Click += new EventHandler(mnuDeleteLetter_Click);
                cms.Items.AddRange(new ToolStripItem[] { tsmiNew, tsmiOpen, tsmiCopy, tsmiEdit, tsmiUnHide, tsmiDelete });
            }

            //capture events for the overall review straps.
            cms.MouseLeave += new EventHandler(this.ContextMenuStrip_MouseLeave);
            // A hover back on the main strip clears blnOnDropDownMenu, so the next MouseLeave is
            // allowed to hide the strip.
            cms.MouseHover += new EventHandler(this.ContextMenuStrip_MouseHover);
            return cms;
        }

        //summary: set the actions for the contextmenu based on the right click on a row, or the enbty space of the grid if no rows exist.
        private void SetContextMenuPermissions(int rowIndex)
        {
            //default the add permissions off the module permissions.
            bool isAllowedToAdd = Helper.Security.CheckModuleAddAccess(PermPosModule.ngMFLettersSecure);

            // A negative index means the click was not on a row, for example on an empty grid or
            // the header. In that case only New may be enabled.
            if (rowIndex < 0)
            //no rows means all actions but add are disabled.
            {
                // Items 0 to 4 are addressed by position, so this relies on the item order set in
                // CreateContextMenu.
                dgvLetters.ContextMenuStrip.Items[0].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[1].Enabled = false;
                dgvLetters.ContextMenuStrip.Items[2].Enabled = false;
                dgvLetters.ContextMenuStrip.Items[3].Enabled = false;
                dgvLetters.ContextMenuStrip.Items[4].Enabled = false;

                return;
            }

            //configure for context menu that says UNHIDE (blnShowHidden = Y) or HIDE (blnShowHidden = N)
            if (!blnShowHidden) //Desktop Constraint: this is the context menu for NON hidden letters, when not showing hidden letters.
            {
                // Every action on a visible letter is controlled by the single LetterAdmin add
                // permission.
                dgvLetters.ContextMenuStrip.Items[0].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[1].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[2].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[3].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[4].Enabled = isAllowedToAdd;
            }
            else //Desktop Constraint: this is the context menu for hidden letters, when user is showing hidden letters.
            {
                // For a hidden letter every action, UnHide and Delete included, is controlled by
                // the LetterAdmin add permission.
                dgvLetters.ContextMenuStrip.Items[0].Enabled = isAllowedToAdd; 
                dgvLetters.ContextMenuStrip.Items[1].Enabled = isAllowedToAdd; 
                dgvLetters.ContextMenuStrip.Items[2].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[3].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[4].Enabled = isAllowedToAdd;
                dgvLetters.ContextMenuStrip.Items[5].Enabled = isAllowedToAdd;
            }
        }

        //summary: setup the letter types combo box and show that data is available.
        private void BindLetterTypes()
        {
            // Each call reloads every type from the repository and throws away the earlier list.
            LetterTypeRepository ltr = new LetterTypeRepository();
            _LetterTypes = ltr.GetAll();
            // This check runs on the full list, before hidden types are filtered out, so it can
            // tell that the previously selected type has since been hidden.
            bool blnHiddenItem = _LetterTypes.Exists(x => x.Letter_Type == strLetterTypeID 
                                && x.DeleteIndicator == "Y");
            // DeleteIndicator is compared with "N" exactly. A type whose value is in another case
            // or is null is dropped.
            _LetterTypes = _LetterTypes.Where(x => x.DeleteIndicator == "N").ToList();
            cmbLetterType.DataSource = _LetterTypes;
            cmbLetterType.DisplayMember = "Description";
            cmbLetterType.ValueMember = "Letter_Type";
            // After the type editor closes, the previous selection is restored. If that type is
            // now hidden, it is no longer in the list, so the first entry is selected instead.
            if (isLetterTypeEdit)
            {
                if (blnHiddenItem)
                {
                    cmbLetterType.SelectedIndex = 0;
                }
                else
                {
                    cmbLetterType.SelectedValue = strLetterTypeID;
                }
            }
            else if (isLetterTypeCopy)
            {
                cmbLetterType.SelectedValue = strLetterTypeCopyID;
            }
            else
            {
                // SelectedIndex 0 throws if no visible types exist.
                cmbLetterType.SelectedIndex = 0;
            }
            isLetterTypeCopy = false;
            isLetterTypeEdit = false;
        }

        //summary: retrieve letters based on the selction for the letter type and fill in the grid.
        private void BindLetters()
        {
            // Clears the author and date labels. They are filled again when a row is selected.
            RefreshLetterModifyInfo(true);
            LetterRepository lr = new LetterRepository();
            // SelectedValue must not be null here, so at least one letter type has to be bound
            // before this runs.
            string selectedLetterType = cmbLetterType.SelectedValue.ToString();
            // The header column is hidden for types whose upper-cased value contains FTAPPT or
            // equals FTRECALLLTR. For example, "ftapptremind" hides it.
            if (selectedLetterType.ToUpper().Contains("FTAPPT") || selectedLetterType.ToUpper() == "FTRECALLLTR")
            {
                dgvLetters.Columns["dgvUseHeader"].Visible = false;
            }
            else
            {
                dgvLetters.Columns["dgvUseHeader"].Visible = true;
            }
            // Letters is replaced as a whole. CurrentLetter can still point to an object from the
            // previous list.
            Letters = lr.GetByLetterType(selectedLetterType);
            // The grid is unbound before the table is cleared, so it does not redraw rows while
            // they are removed.
            dgvLetters.DataSource = null;
            dgvLetters.AutoGenerateColumns = false;
            _dtLetters.Clear();
            foreach (Letter l in Letters)
            {
                // Letters whose type differs from the selection other than by case are skipped,
                // even if the repository returned them.
                if (l.Letter_Type.ToLower() == selectedLetterType.ToLower())
                {
                    int imgIndex = 0;
                    // Image index 1 is the hidden-letter icon and index 0 is the normal icon,
                    // matching the order images are added in LettersList_Load.
                    if (l.DeleteIndicator.ToLower() == "y")
                        imgIndex = 1;

                    //add the row to the table
                    DataRow dr = _dtLetters.NewRow();
                    // The id is stored in lower case, and every lookup in Letters lower-cases both
                    // sides before comparing.
                    dr["dgvLetterId"] = l.FormID.ToLower();
                    dr["dgvIcon"] = ImgList.Images[imgIndex];
                    dr["dgvName"] = l.Name;
                    dr["dgvDescription"] = l.Description;
                    dr["dgvCreator"] = l.LastName + " " + l.FirstName;
                    // This check is case-sensitive, unlike the column visibility check above. The
                    // cell stays DBNull when it is skipped.
                    if (!selectedLetterType.Contains("FTAPPT"))
                        dr["dgvUseHeader"] = l.ShowLetterHeader;
                    
                    // Hidden letters are left out of the table unless the checkbox is ticked. They
                    // stay in Letters either way.
                    if (!cbShowHiddenLetters.Checked)
                    {
                        if (l.DeleteIndicator.ToLower() != "y")
                            _dtLetters.Rows.Add(dr);
                    }
                    else
                    {
                        //we want to show everyone
                        _dtLetters.Rows.Add(dr);
                    }

                    
                }
            }
            // Rebinding raises RowStateChanged for the selected row, and that handler resets
            // CurrentLetter.
            dgvLetters.DataSource = _dtLetters;
            dgvLetters.Columns["dgvLetterId"].Visible = false;
        }
        
        #region logic for creation of objects and handling new letters
        //summary: when we copy a 'saved' letter.
        private void CopySavedLetter()
        {
            // The row is created before the try block. It is added to the table only if the
            // repository insert succeeds.
            DataRow dr = _dtLetters.NewRow();
            int imgIndex = 0;
            Letter copiedLetter = new Letter();
            bool blnLetterCreationSucess = false;
            bool blnLetterContentCopySucess = false;
            string sourceLetter_FormID = string.Empty; // Source ID for copying template content to the new one.
            try
            {
                // The clone is made by binary serialization, so the Letter type and everything it
                // contains must be [Serializable].
                copiedLetter = DeepClone<Letter>(CurrentLetter);
                // A new GUID gives the copy its own FormID. The source FormID is kept so its
                // template content can be read.
                copiedLetter.FormID = Guid.NewGuid().ToString();
                copiedLetter.Name = "Copy of " + copiedLetter.Name;
                sourceLetter_FormID = CurrentLetter.FormID;

                LetterRepository lr = new LetterRepository();
                // The letter is passed by ref, so the repository can replace or update
                // copiedLetter before the row is built from it.
                blnLetterCreationSucess = lr.CreateLetter(ref copiedLetter, Utilities.CreateLetterMode.Copy);

                if (blnLetterCreationSucess)
                { 
                    imgIndex = copiedLetter.DeleteIndicator.ToLower() == "y" ? 1 : 0;

                    // This uses Contains for FTRECALLLTR, while BindLetters and BindNewLetter use
                    // equality.
                    if (copiedLetter.Letter_Type.Contains("FTAPPT") || copiedLetter.Letter_Type.Contains("FTRECALLLTR"))
                    {
                        dgvLetters.Columns["dgvUseHeader"].Visible = false;
                    }
                    else
                    {
                        dgvLetters.Columns["dgvUseHeader"].Visible = true;
                        dr["dgvUseHeader"] = copiedLetter.ShowLetterHeader;
                    }
                    dr["dgvLetterId"] = copiedLetter.FormID.ToLower();
                    dr["dgvIcon"] = ImgList.Images[imgIndex];
                    dr["dgvName"] = copiedLetter.Name;
                    dr["dgvDescription"] = copiedLetter.Description;
                    dr["dgvCreator"] = copiedLetter.LastName + " " + copiedLetter.FirstName;
                    // Adding the row raises RowsAdded, which sets addedRowIndex to the row
                    // selected below.
                    _dtLetters.Rows.Add(dr);

                    //rebind the main grid.
                    dgvLetters.DataSource = _dtLetters;

                    //insert the new letter into the letter list
                    Letters.Add(copiedLetter);
                    // This selects the new row by the index captured from RowsAdded, not by its
                    // id.
                    dgvLetters.Rows[addedRowIndex].Selected = true;
                    dgvLetters.CurrentCell = dgvLetters.Rows[addedRowIndex].Cells["dgvIcon"];

                    DataRepositoryProcess drp = new DataRepositoryProcess(Helper.MISC, null);
                    Dictionary<List<string>, TXTextControl.TextField> txCopyContents = new Dictionary<List<string>, TXTextControl.TextField>();
                    // An empty result means there is no content to copy, and the new letter record
                    // is kept without a template.
                    txCopyContents = drp.CopyLetterTemplate(sourceLetter_FormID);
                    if (txCopyContents.Count > 0)
                    {
                        // If saving the copied content fails, the letter record just created is
                        // deleted through the repository. The grid row and the Letters entry added
                        // above stay in place.
                        blnLetterContentCopySucess = drp.SaveLetterTemplate(copiedLetter, true, txCopyContents);
                        if (!blnLetterContentCopySucess)
                        {
                            lr.DeleteLetter(ref copiedLetter);
                        }
                    }

                }
            }
            catch (Exception ex)
            {
                // Any failure in the steps above goes to the shared error dialog. Steps that
                // already succeeded are not undone.
                Helper.MISC.MMErrorMsg(ex, "", "");
            }
        }

        //summary: Whan a user wants to copy a letter type, this is the method.
        private void CopyLetterType()
        {
            // A GUID is used as the new type key so it cannot clash with an existing type code.
            string newType = Guid.NewGuid().ToString();
            //setup new letter type and call copy.

            isLetterTypeCopy = false;

            LetterType lt = new LetterType();
            lt.Letter_Type = newType;
            // The new type's description is built from the selected type's Description.
            lt.Description = "(Copy) " + cmbLetterType.Text;
            lt.PracticeID = Helper.MISC.PracticeID;
            lt.DefaultForm = "";
            lt.Class = "L";
            lt.DeleteIndicator = "N";
            lt.CreatedBy = Helper.MISC.User;
            lt.ModifiedBy = Helper.MISC.User;
            lt.SQLModify = "";

            LetterTypeRepository ltr = new LetterTypeRepository();
            // The flag is true only when the insert succeeded, so a failed insert rebinds with the
            // first type selected.
            isLetterTypeCopy = ltr.InsertLetterType(lt);
            strLetterTypeCopyID = newType;
            // This must run after strLetterTypeCopyID is set, because BindLetterTypes reads it to
            // select the new type.
            BindLetterTypes();
        }

        //summary: add the new letter to the list of letters.
        private void BindNewLetter(Letter _newLetter)
        {
            // add new letter to the end of the Letters list
            DataRow dr = _dtLetters.NewRow();
            int imgIndex = 0;

            // new letter, we will assume it is not hidden so no match to cbShowHiddenLetters is needed.
            Letters.Add(_newLetter);

            imgIndex = _newLetter.DeleteIndicator.ToLower() == "y" ? 1 : 0;

            if (_newLetter.Letter_Type.Contains("FTAPPT") || _newLetter.Letter_Type == "FTRECALLLTR")
            {
                dgvLetters.Columns["dgvUseHeader"].Visible = false;
            }
            else
            {
                dgvLetters.Columns["dgvUseHeader"].Visible = true;
                dr["dgvUseHeader"] = _newLetter.ShowLetterHeader;
            }
            dr["dgvLetterId"] = _newLetter.FormID.ToLower();
            dr["dgvIcon"] = ImgList.Images[imgIndex];
            dr["dgvName"] = _newLetter.Name;
            dr["dgvDescription"] = _newLetter.Description;
            dr["dgvCreator"] = _newLetter.LastName + " " + _newLetter.FirstName;
            // RowsAdded sets addedRowIndex here, before the selection below reads it.
            _dtLetters.Rows.Add(dr);


            //rebind the main grid.
            dgvLetters.DataSource = _dtLetters;
            //select the added row.
            dgvLetters.Rows[addedRowIndex].Selected = true;
            dgvLetters.CurrentCell = dgvLetters.Rows[addedRowIndex].Cells["dgvIcon"];
        }

        //summary: creates a deep copy of the passed object
        //the new object is not linked to the old reference at all.
        private T DeepClone<T>(T letter)
        {
            // Serialization only works if every object reachable from the argument is marked
            // [Serializable]. Otherwise Serialize throws.
            BinaryFormatter bf = new BinaryFormatter();
            using (MemoryStream stream = new MemoryStream())
            {
                bf.Serialize(stream, letter);
                // The stream is rewound so Deserialize reads from the first byte that was written.
                stream.Position = 0;
                return (T)bf.Deserialize(stream);
            }
        }
        #endregion

        #region Editor - main dialog interface.
        //summary: create a new letter and call the letter editor as a dialog.
        private void CreateNewLetter()
        {
            LetterModeType = LetterMode.Create;
            Letter newLetter = new Letter();
            
            //check for budget or other letter types so we can copy all the defaults from the specific classes
            string selectedLetterType = cmbLetterType.SelectedValue.ToString();
            newLetter.Letter_Type = selectedLetterType;

            // Budget types are matched by substring and the other specific types by exact value.
            // Each one fills its own defaults into newLetter by ref.
            if(selectedLetterType.Contains("FTBDGT"))
            {
                BudgetLetter bl = new BudgetLetter();
                bl.DefineDefaultLetter(ref newLetter);
            }
            else if (selectedLetterType == "FTDEMANDACCT")
            {
                DemandAccount da = new DemandAccount();
                da.DefineDefaultLetter(ref newLetter);
            }
            else if (selectedLetterType == "FTDEMANDVIST")
            {
                DemandEncounter de = new DemandEncounter();
                de.DefineDefaultLetter(ref newLetter);
            }
            else if (selectedLetterType == "FTAPPTREMIND")
            {
                AppointmentReminder ap = new AppointmentReminder();
                ap.DefineDefaultLetter(ref newLetter);
            }
            else if (selectedLetterType == "FTRECALLLTR")
            {
                RecallLetter rl = new RecallLetter();
                rl.DefineDefaultLetter(ref newLetter);
            }
            else //no defaults for the generic letters
            {
                // A generic letter takes its name from the type's display text. Its description is
                // that text with "*" in front, for example "*Referral" for the type "Referral".
                newLetter.Name = cmbLetterType.Text;
                newLetter.Description = "*" + cmbLetterType.Text;
                newLetter.Template = "";
                newLetter.DeleteIndicator = "N";
                newLetter.Class = "L";
                newLetter.FormID = Guid.NewGuid().ToString();
                newLetter.PracticeID = Helper.MISC.PracticeID;
                newLetter.ExportHeader = new List<DataRepositoryModel>();
                newLetter.LetterBody = "";
                newLetter.ReposTypeDefault = "Y";
            }

            // ShowDialog blocks until the editor closes. The editor is disposed before
            // IsSaveSucess is read, so that property has to stay readable after Dispose.
            LetterEditor le = new LetterEditor(ref newLetter);
            le.LetterEditorMode = LetterModeType;
            le.ShowInTaskbar = false;
            le.ShowDialog(this);
            le.Dispose();

            if (le.IsSaveSucess)
            {
                // The letter is added to the grid only after a successful save. A cancelled create
                // leaves the list unchanged.
                BindNewLetter(newLetter);
            }
        }

        //summary: Open a letter where the letter exists and we want to pass the edit mode to the editor then launch that letter editor as its a dialog.
        private void OpenCurrentLetter(Letter letter)
        {
            // The id is read before the editor runs so the row can be found again after
            // BindLetters rebuilds the table.
            string currentLetterID = letter.FormID.ToLower();
            LetterModeType = LetterMode.Edit;
            LetterEditor le = new LetterEditor(ref letter);
            le.ShowInTaskbar = false;
            le.ShowDialog(this);
            le.Dispose();
            // Rebinding reloads from the repository, so changes saved in the editor appear in the
            // list.
            BindLetters();
            //go back to he current row - will break with sorting, but using id as key.
            dgvLetters.ClearSelection();
            for (int i = 0; i < dgvLetters.Rows.Count; i++)
            {
                // Every matching row is selected. Because FormIDs are unique, at most one row
                // matches.
                if (dgvLetters.Rows[i].Cells["dgvLetterId"].Value.ToString() == currentLetterID)
                {
                    dgvLetters.Rows[i].Selected = true;
                    dgvLetters.CurrentCell = dgvLetters.Rows[i].Cells["dgvIcon"];
                }
            }
        }
        #endregion

        //summary: take the current form (should be maximized) and make sure its center so it looks nice.
        private void CenterParentMe()
        {
            // Get the parent window
            Form f = this.MdiParent;

            // calculate the new location of the window
            if (f != null)
            {
                int lefttPos = (f.Height - this.Height) / 2;
                int topPos = (f.Width - this.Width) / 2; //we need to use width here since we are messing with 2 axis
                this.SetBounds(topPos, lefttPos, this.Width, this.Height, BoundsSpecified.All);
            }
            // This only clears the local reference. The parent form is not affected.
            f = null;
        }

        //summary: invoked when the current letter is set so we snag the values for the usernames vs the ids.
        private void RefreshLetterModifyInfo(bool bClear)
        {
            // When bClear is true, all four labels are blanked and CurrentLetter is ignored.
            if (bClear)
            {
                lblCreatedBy.Text = "";
                lblCreateDate.Text = "";
                lblModifiedBy.Text = "";
                lblModifyDate.Text = "";
                return;
            }
            if (this.CurrentLetter != null)
            {
                lblCreatedBy.Text = this.CurrentLetter.LastName + ", " + this.CurrentLetter.FirstName;
                DateTime datetimevalue;
                // A date that cannot be parsed shows the current time instead. The format "t"
                // gives only the first letter of AM or PM, for example "08/26/2014 10:30 A".
                lblCreateDate.Text = (DateTime.TryParse(this.CurrentLetter.CreatedDate, out datetimevalue) ? datetimevalue : DateTime.Now).ToString("MM/dd/yyyy hh:mm t");
                lblModifiedBy.Text = this.CurrentLetter.ModifiedLastName + ", " + this.CurrentLetter.ModifiedFirstName;
                lblModifyDate.Text = (DateTime.TryParse(this.CurrentLetter.ModifiedDate, out datetimevalue) ? datetimevalue : DateTime.Now).ToString("MM/dd/yyyy hh:mm t");
            }

        }
        #endregion

        #region events
        #region top menu events
        //summary: when the letter type menu opens, we change the selected type. and when it closes, we reload the type list in the combo 
        // since types might have been hidden or created or changed.
        private void letterTypesToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // Without view access to letter types, the type editor does not open and the combo box
            // is not rebound.
            if (!Helper.Security.CheckModuleViewAccess(PermPosModule.ngMFLetterTypesSecure))
            {
                MessageBox.Show("You do not have permission to view letter types.", "Permission Violation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }

            // The selected type is kept only if the combo box has items, because SelectedValue is
            // null when it is empty.
            if (cmbLetterType.Items.Count > 0)
            {
                strLetterTypeID = cmbLetterType.SelectedValue.ToString();
            }

            //call the letter type editor.
            LetterTypes lte = new LetterTypes();
            lte.ShowInTaskbar = false;
            lte.ShowDialog(this);
            lte.Dispose();


            // This is set after the editor closes, so the rebind tries to restore strLetterTypeID.
            isLetterTypeEdit = true;
            BindLetterTypes();
        }

        //summary: close the list as the user requested the system exit.
        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion
        #region Form Events
        //summary: format and fille the letter list form with all the data and images.
        private void LettersList_Load(object sender, EventArgs e)
        {
            // IsLoading must stay true until BindLetterTypes and BindLetters have finished,
            // because setting the combo box DataSource raises SelectedIndexChanged.
            IsLoading = true;
            //add in the functionality to build the images for the letter list - one for showing as regular the other for "hidden"
            PictureBox pictureBoxInUse = new PictureBox();
            MITAREXImages.SetupImage(ref pictureBoxInUse, "LETTERS");

            //note: the property Icon = ...... could also be called in the child class that starts and stops new dialogs.
            // the image chosen should be shown in the parent class that calls the child one.
            this.Icon = Icon.FromHandle(((Bitmap)pictureBoxInUse.Image).GetHicon());

            PictureBox pictureBoxNotInUse = new PictureBox();
            MITAREXImages.SetupImage(ref pictureBoxNotInUse, "ListHidden");
            // The order matters. Index 0 is the normal icon and index 1 is the hidden icon, as
            // BindLetters and the copy and new paths expect.
            _ImgList.Images.Add(pictureBoxInUse.Image);
            _ImgList.Images.Add(pictureBoxNotInUse.Image);
            // Types must be bound first, because BindLetters reads cmbLetterType.SelectedValue.
            BindLetterTypes(); 
            BindLetters();
            
            //preconfigure certain values on the grid - this is here since a designer bug will not allow the standard methods
            ((DataGridViewTextBoxColumn)dgvLetters.Columns["dgvName"]).MaxInputLength = nameMaxDataLength;
            ((DataGridViewTextBoxColumn)dgvLetters.Columns["dgvDescription"]).MaxInputLength = descMaxDataLength;

            CenterParentMe();
            IsLoading = false;
        }

        //summary: dispose the form when it closes.
        private void LettersList_FormClosed(object sender, FormClosedEventArgs e)
        {
            // The form is disposed as soon as it closes, so it cannot be shown again after that.
            this.Dispose();
        }

        //summary: hide the context stips.
        private void ContextMenuStrip_MouseLeave(object sender, EventArgs e)
        {
            // While a Copy or Edit submenu is open, the strip is left visible. Hiding it would
            // close the submenu before its click fired.
            if (!blnOnDropDownMenu)
            { //make sure we are actually not on a sub drop down menu before hiding, otherwise select events will never be triggered.
                dgvLetters.ContextMenuStrip.Hide();
            }
        }

        //summary: Keey track of when we are interacting with Additions to the context menus by using a global boolean
        //this needs to not be set.
        private void ContextMenuStrip_MouseHover(object sender, EventArgs e)
        {
            blnOnDropDownMenu = false;
        }
        
        #endregion
        
        #region Letter Right Click Events

        //summary: Start the editor for a new letter.
        private void mnuNewLetter_Click(object sender, EventArgs e)
        {
            // With no type selected there is nothing to base a new letter on, so no editor opens.
            if (cmbLetterType.SelectedValue == null)
            {
                return;
            }
            dgvLetters.ContextMenuStrip.Hide();
            CreateNewLetter();
        }
                
        //summary: Start the editor for an opened letter.
        private void mnuOpenLetter_Click(object sender, EventArgs e)
        {
            dgvLetters.ContextMenuStrip.Hide(); 
            // CurrentLetter comes from the most recent row selection and can be null if nothing
            // was matched.
            OpenCurrentLetter(CurrentLetter);
        }

        //summary: set the global flag to show we are overing on the each of the sub menus of a drop down - prevents menu hiding.
        private void mnuCopyLetter_DropDownOpened(object sender, EventArgs e)
        {
            blnOnDropDownMenu = true;
        }

        //summary: trigger the hiding of the context menu
        private void mnuCopyLetter_DropDownClosed(object sender, EventArgs e)
        {
            blnOnDropDownMenu = false;
        }

        //summary: triggered when a user hovers over one menu item so we can leave the sub internal menu available.
        private void mnuEditLetter_DropDownOpened(object sender, EventArgs e)
        {
            blnOnDropDownMenu = true;
        }

        //summary: triggered when a user moves their mouse when hovering over a sub item, but has not moved to select it, so the menu is not hidden.
        private void mnuEditLetter_DropDownClosed(object sender, EventArgs e)
        {
            blnOnDropDownMenu = false;
        }
        #endregion

        #region Edit Menu and Context Menu Events
        //current letter
        private void mnuCopyLetterType_Click(object sender, EventArgs e)
        {
            CopyLetterType();
        }

        //current letter
        private void mnuCopySavedLetter_Click(object sender, EventArgs e)
        {
            CopySavedLetter();
        }

        //summary: start the editing process of editing a selected letters name
        private void mnuEditName_Click(object sender, EventArgs e)
        {
            // BeginEdit works here because the grid's EditMode is EditProgrammatically.
            // Double-click and typing do not start an edit by themselves.
            dgvLetters.CurrentCell = dgvLetters.CurrentRow.Cells["dgvName"];
            dgvLetters.BeginEdit(true);
        }

        //summary: start the editing process on the letter selected to edit the description
        private void mnuEditDescription_Click(object sender, EventArgs e)
        {
            dgvLetters.CurrentCell = dgvLetters.CurrentRow.Cells["dgvDescription"];
            dgvLetters.BeginEdit(true);
        }

        //summary: launch the letter header tempalte editor for the current letter.
        private void mnuEditHeader_Click(object sender, EventArgs e)
        {
            // Same pattern as OpenCurrentLetter: keep the id, rebind, then select the matching row
            // again.
            string currentLetterID = CurrentLetter.FormID.ToLower();
            Letter letter = CurrentLetter;
            LetterView lv = new LetterView(ref letter);
            lv.ShowInTaskbar = false;
            lv.ShowDialog(this);
            lv.Dispose();
            BindLetters();
            //go back to he current row - will break with sorting, but using id as key.
            dgvLetters.ClearSelection();
            for (int i = 0; i < dgvLetters.Rows.Count; i++)
            {
                if (dgvLetters.Rows[i].Cells["dgvLetterId"].Value.ToString() == currentLetterID)
                {
                    dgvLetters.Rows[i].Selected = true;
                    dgvLetters.CurrentCell = dgvLetters.Rows[i].Cells["dgvIcon"];
                }
            }
        }

        //summary: Mark a letter as hidden so that it can be removed from the list and used as a soft delete option.
        private void mnuHideLetter_Click(object sender, EventArgs e)
        {
            dgvLetters.ContextMenuStrip.Hide();
            if (MessageBox.Show("Are you sure you want to hide this letter?", "hide Letter?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // The in-memory flag is set before the save. If SetLetterHide fails, the object
                // still shows "Y" until the next rebind.
                CurrentLetter.DeleteIndicator = "Y";
                LetterRepository lr = new LetterRepository();
                Letter letter = CurrentLetter;
                // A hide is a soft delete. The letter stays in storage and appears again when Show
                // Hidden Letters is ticked.
                if (!lr.SetLetterHide(ref letter))
                {
                    MessageBox.Show("There was an error hiding the letter.");
                }
                else
                {
                    BindLetters();
                }
            }
        }

        //summary: delete a letter if no dependss are found.
        private void mnuDeleteLetter_Click(object sender, EventArgs e)
        {
            dgvLetters.ContextMenuStrip.Hide();
            LetterRepository lr = new LetterRepository();
            Letter letter = CurrentLetter;
            bool blnDelete = false;
            if (MessageBox.Show("Confirm Delete of Letter", "Delete Letter?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) == DialogResult.OK)
            {
                // A letter that is in use is never deleted from here. The user is asked to hide it
                // instead.
                bool inUse = lr.CheckForLetterUse(ref letter);
                if (inUse)
                {
                    MessageBox.Show("This letter is in use and can only be hidden. Remove the letter from use in order to permanently delete.", "", MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else
                {
                    // This second confirmation appears only after the usage check finds nothing.
                    if (MessageBox.Show("This letter is not used anywhere in the system. Would you like to permanently delete this letter?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        blnDelete = lr.DeleteLetter(ref letter);
                        if (!blnDelete)
                        {
                            MessageBox.Show("There was an error deleting the letter!");
                        }
                        else
                        {
                            BindLetters();
                        }
                    }
                }
            }
        }

        //summary: unhide a letter so it is viewable and new changes are visible
        private void mnuUnHideLetter_Click(object sender, EventArgs e)
        {
            dgvLetters.ContextMenuStrip.Hide();
            if (MessageBox.Show("Are you sure you want to unhide this letter?", "Unhide Letter?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
            {
                // Setting "N" before the save mirrors the hide path.
                CurrentLetter.DeleteIndicator = "N";
                LetterRepository lr = new LetterRepository();
                Letter letter = CurrentLetter;
                if (!lr.SetLetterHide(ref letter))
                {
                    MessageBox.Show("There was an error restoring the hidden letter.");            
                }
                else
                {                    
                    BindLetters();
                }
            }
        }

        #endregion
        #region letter events
        //summary: when a user changes the letter type combo value, populate the main grid vie the binding of letters.
        private void cmbLetterType_SelectedIndexChanged(object sender, EventArgs e)
        {
           
            // Changes made during form load are skipped. LettersList_Load binds the letters itself
            // once the types are ready.
            if (!IsLoading)
            {
                BindLetters();
            }
        }

        //summary: invoked when the user clicks on or hides the Show Hidden Letters Checkbox.
        private void cbShowHiddenLetters_CheckedChanged(object sender, EventArgs e)
        {
            if (!IsLoading)
            {
                BindLetters();
            }
        }

        //summary: close the letters form when the user clicks the exit button.
        private void btnClose_Click(object sender, EventArgs e)
        {
            this.Close();
        }
        #endregion
        #region grid events
        //summary: track when a cell edit is about to happen.
        private void dgvLetters_CellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            // Column 2 is dgvName, following the column order set in InitForm and the designer.
            if (e.ColumnIndex == 2)//  Name
            {
                this.PreEditLetterName = dgvLetters.Rows[e.RowIndex].Cells[e.ColumnIndex].Value.ToString();
            }
        }

        //summary: validate the new value after a cell is edited and see if its valid, and if its not, tell the user and reduce the text to the allowable length.
        private void dvgLetters_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            bool blnIsDirty = false;
            bool blnCancel =false;

            //only do this check while in-edit-mode.
            if (dgvLetters.CurrentCell.IsInEditMode)
            {
                var formattedValue = e.FormattedValue.ToString();
                string val = formattedValue.Trim();

                try
                {
                    // The letter behind the row is found by its lower-cased FormID. If it is not
                    // found, _letter is null and the comparisons below throw into the catch block.
                    Letter _letter = this.Letters.Where(x => x.FormID.ToLower() == dgvLetters.Rows[e.RowIndex].Cells["dgvLetterId"].Value.ToString().ToLower()).FirstOrDefault();
                   

                    switch (e.ColumnIndex)
                    {
                        case 2: //Letter name
                            // A blank name cancels the edit and reopens it. The checks below are
                            // skipped for the blank value.
                            if (String.IsNullOrWhiteSpace(val))
                            {
                                MessageBox.Show("Letter Names cannot be blank. Please enter a name.", "Letter Name is blank.", MessageBoxButtons.OK);
                                dgvLetters.CancelEdit();
                                e.Cancel = true;
                                dgvLetters.BeginEdit(true);
                                blnCancel = true;
                                break;
                            }
                            // Duplicate names are counted across all letters of this type,
                            // ignoring case, including the letter being edited. The pre-edit name
                            // is excluded below so that renaming "Intro" to "INTRO" is allowed.
                            int letterNameCount = this.Letters.Where(_l => _l.Name.ToLower() == val.ToLower()).Count();
                            // This uses the non-short-circuit &, so both sides are always
                            // evaluated.
                            if (letterNameCount > 0 & (val.ToLower() != PreEditLetterName.ToLower()))
                            {
                                MessageBox.Show("This Letter name is already in use. Please select another name." + Environment.NewLine + 
                                                "Or press Esc to cancel editing.", "Letter Name is in use.", MessageBoxButtons.OK);                                                                
                                e.Cancel = true;
                                blnCancel = true;
                            }
                            if (val != _letter.Name && !blnCancel)
                            {
                                _letter.Name = val;
                                blnIsDirty = true;
                            }
                            break;
                        case 3: //Letter description
                            if (String.IsNullOrWhiteSpace(val))
                            {
                                MessageBox.Show("The Letter description cannot be blank. Please enter a description.", "Letter description is blank.", MessageBoxButtons.OK);
                                dgvLetters.CancelEdit();
                                e.Cancel = true;
                                dgvLetters.BeginEdit(true);
                                break;
                            }
                            if (val != _letter.Description)
                            {
                                _letter.Description = val;
                                blnIsDirty = true;
                            }
                            break;
                        // Column 4 is dgvCreator, which is read-only. "1" sets Template to "12"
                        // and an empty value clears it only when it was "12".
                        case 4: //Letter template use
                            if (val == "1" && _letter.Template != "12")
                            {
                                _letter.Template = "12";
                                blnIsDirty = true;
                            }
                            else if (val == "" && _letter.Template == "12")
                            {
                                _letter.Template = "";
                                blnIsDirty = true;
                            }
                            break;
                        case 5: //Use Header
                            // The checkbox's formatted value is "True" or "False". Either one
                            // marks the letter dirty, even when the value has not changed.
                            if (val == "True")
                            {
                                _letter.ShowLetterHeader = true;
                                blnIsDirty = true;
                            }
                            else if (val == "False")
                            {
                                _letter.ShowLetterHeader = false;
                                blnIsDirty = true;
                            }
                            break;
                    }
                    if (blnIsDirty)
                    {

                        LetterRepository lr = new LetterRepository();


                        // After the update, the letter is read back so that server-set fields such
                        // as the modified-by names and date are current.
                        lr.UpdateLetter(ref _letter);

                        // FormID is placed in a quoted list with single quotes doubled, for
                        // example O'Neil becomes ('O''Neil').
                        _letter = lr.GetByLetterIDs("('" + (_letter.FormID ?? string.Empty).Replace("'", "''") + "')", _letter.PracticeID).FirstOrDefault<Letter>();

                        if (_letter != null)
                        {
                            // The reloaded letter replaces the old entry at the same position. If
                            // IndexOf returns -1, Insert throws and the catch block handles it.
                            int insertIndex = this.Letters.IndexOf(this.Letters.Where(x => x.FormID.ToLower() == (_letter.FormID ?? string.Empty).ToLower()).FirstOrDefault<Letter>());
                            this.Letters.Remove(this.Letters.Where(x => x.FormID.ToLower() == (_letter.FormID ?? string.Empty).ToLower()).FirstOrDefault<Letter>());
                            this.Letters.Insert(insertIndex, _letter);
                            // This refreshes the labels from CurrentLetter, which still points to
                            // the object that was replaced.
                            RefreshLetterModifyInfo(false);
                           
                        }
                    }
                    // When trimming changed the text, for example " Intro " to "Intro", the
                    // trimmed text is written back. Sorting is turned off during the write so the
                    // row does not move while it is being edited.
                    if ((formattedValue != val)  && (e.ColumnIndex == 2 || e.ColumnIndex == 3))
                    {     
                        dgvLetters.Columns[e.ColumnIndex].SortMode = DataGridViewColumnSortMode.NotSortable;
                         dgvLetters.CurrentCell.Value = val;
                         dgvLetters.RefreshEdit();
                         dgvLetters.Columns[e.ColumnIndex].SortMode = DataGridViewColumnSortMode.Automatic;
                    }
                 }
                 catch (Exception ex)
                 {
                     Helper.MISC.MMErrorMsg(ex);
                 }
            }                        
        

       }

        //summary: clear the pre-edit value so we don't have a referential based update.
        private void dgvLetters_CellEndEdit(object sender, DataGridViewCellEventArgs e)
        {
            // Clearing the stored name stops a later edit from being compared with an earlier
            // row's name.
            PreEditLetterName = string.Empty;
        }

        //summary:open the editor for the row on doubled clicks
        private void dgvLetters_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            // Clicks on the header row have RowIndex -1 and are ignored.
            if (e.RowIndex < 0) return;

            dgvLetters.CurrentCell = dgvLetters.CurrentRow.Cells[e.ColumnIndex];
            if (!dgvLetters.CurrentCell.IsInEditMode)
            {
                // Column 5 is dgvUseHeader. The checkbox value is flipped by hand before the edit
                // starts, so the first click toggles it.
                if (dgvLetters.CurrentCell.ColumnIndex == 5) //if you are on the UseHeader column, make sure the checkbox's value is reset again because for some reason, it is resetting.
                {
                    dgvLetters.CurrentCell.Value = !(bool)dgvLetters.CurrentCell.FormattedValue;
                }
                dgvLetters.BeginEdit(true);
            }            
        }

        //summary: make the editor open for items with a double click
        private void dgvLetters_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // RowIndex -1 is the column header row.
            if (e.RowIndex == -1) //if you are on the column header, do not open the letter.
                return;

            // If no letter matches the row's id, null is passed to OpenCurrentLetter.
            Letter letter = this.Letters.Where(x => x.FormID.ToLower() == dgvLetters.Rows[e.RowIndex].Cells["dgvLetterId"].Value.ToString().ToLower()).FirstOrDefault();
            OpenCurrentLetter(letter);
        }

        //summary: trigger the setting of what the user selected in the grid.
        private void dgvLetters_RowStateChanged(object sender, DataGridViewRowStateChangedEventArgs e)
        {
            // The flag is reset on every row state change, including deselection. It goes back to
            // true only when the newly selected letter is hidden.
            blnShowHidden = false;
            if (e.Row.Selected)
            {
                // CurrentLetter changes whenever any row becomes selected, including the
                // selections made by the code after a rebind or an insert.
                CurrentLetter = this.Letters.Where(x => x.FormID.ToLower() == dgvLetters.Rows[e.Row.Index].Cells["dgvLetterId"].Value.ToString().ToLower()).FirstOrDefault();
                
                if (CurrentLetter !=null && CurrentLetter.DeleteIndicator.ToLower() == "y")
                {
                    blnShowHidden = true; //used for the context menu creation so the in and out work.
                }
                //populate the created or modified fields and tool tips on the grid details panel.
                RefreshLetterModifyInfo(false);
            }

        }

        //summary: track the insert of the indext for inserting new rows, at the top or bottom of the grid
        private void dgvLetters_RowsAdded(object sender, DataGridViewRowsAddedEventArgs e)
        {
            // For a batch of rows this is the first new index. The add paths here insert one row
            // at a time.
            this.addedRowIndex = e.RowIndex;
        }

        //summary: make mouse events trigger to select rows so we choose the one that was right clicked on, then create a context menu and subscribe to right click events based on the mode we are in.
        private void dgvLetters_MouseDown(object sender, MouseEventArgs e)
        {
            
            // Only a right click rebuilds the context menu. Left clicks use the grid's normal
            // handling.
            if (e.Button == MouseButtons.Right)
            {
                //we have a right click and are not in write mode and the context menu strip will be changed to whatever the user is doing.
                if (dgvLetters.Rows.Count == 0)
                {
                    dgvLetters.ContextMenuStrip = CreateContextMenu(blnShowHidden);
                    SetContextMenuPermissions(-1);
                    return;
                }
                else
                {
                    // A pending cell edit is cancelled before the menu opens, so the menu actions
                    // do not run against a cell that is still being edited.
                    if (dgvLetters.CurrentCell.IsInEditMode)
                    {
                        dgvLetters.ContextMenuStrip = null;
                        dgvLetters.CancelEdit();
                        dgvLetters.EndEdit();
                    }
                }

                
                // The hit-tested row is selected first, so RowStateChanged sets CurrentLetter and
                // blnShowHidden before the menu is built from them.
                DataGridView.HitTestInfo hit = dgvLetters.HitTest(e.X, e.Y);
                dgvLetters.ClearSelection();

                // A click below the last row gives RowIndex -1 and leaves nothing selected. The
                // permissions call then uses the no-row case.
                if (hit.RowIndex >= 0 && hit.RowIndex < dgvLetters.Rows.Count)
                {
                    dgvLetters.Rows[hit.RowIndex].Selected = true;
                    dgvLetters.CurrentCell = dgvLetters.Rows[hit.RowIndex].Cells["dgvIcon"];
                }
                dgvLetters.ContextMenuStrip = CreateContextMenu(blnShowHidden);
                SetContextMenuPermissions(hit.RowIndex);
            }
        }

        //summary: end the edit after right clicking on the use header check box.
        private void dgvLetters_CellMouseUp(object sender, DataGridViewCellMouseEventArgs e)
        {
            // A right click on the Use Header checkbox ends the edit, so the checkbox change is
            // committed before the context menu appears.
            if (e.Button ==  MouseButtons.Right && e.ColumnIndex == dgvUseHeader.Index && e.RowIndex != -1)
            {
                //hide the checkbox context
                dgvLetters.EndEdit();
            }
        }
        #endregion
        #endregion
    }
}
