/*
 * Lets a user edit which document names belong to one security entry. The right-hand list shows
 * names loaded from the database, and names are added from a file picker, typed text, or a folder
 * browser on the left, then saved on Apply, on OK or when the form closes. Each list row keeps its
 * state in its ForeColor (blue added, black assigned, gray removed), and SaveToDB and
 * IsListModified read only those colors. Two lowercase name lists track every known name and the
 * names not marked removed. When the database helper reports the Word document builder, one
 * browser control walks a database folder tree and the combo box acts as a breadcrumb; otherwise
 * one browser control per disk folder from SetDocumentPath is stacked and the combo chooses which
 * one shows.
 */
using System;
using System.IO;
using System.Drawing;
using System.Data;
using System.Windows.Forms;
using System.Collections;
using System.Runtime.InteropServices;
using GalraNo.EMR.Dialogs.Documents;
using GalraNo.Dialogs;

namespace GalraNo.EMR.Dialogs
{
  /// <summary>
  /// COM-exposed form implementing DocumentSecurityComIface; with ClassInterfaceType.None, COM
  /// clients reach it only through that interface's members.
  /// </summary>
  [ClassInterface(ClassInterfaceType.None)]
  public class DocumentSecurityForm : System.Windows.Forms.Form, DocumentSecurityComIface
  {
    /// <summary>
    /// Indexes into imageList1, in the order the designer registers its images; AddTolist accepts
    /// only items showing ng_document, and the browser double-click handler treats explorer_folder
    /// items as folders to open.
    /// </summary>
    public enum ENUM_IMAGELIST
    {
      open_folder1 = 0,
      documents = 1,
      explorer_folder = 2,
      ng_document = 3,
      disk = 4
    };
    //////////////////////////////////////////////////////////
    // Strings objects selected
    //////////////////////////////////////////////////////////
    private const string _strDocuments_Selected = " objects selected";

    //////////////////////////////////////////////////////////
    // Descriptions for items on the list view
    //////////////////////////////////////////////////////////
    private const string _strGr_Removed = "Removed";
    /// <summary>
    /// Group names and status-column text; they must equal the Name of the groups built in
    /// InitializeComponent, because every lookup goes through lvDocs.Groups[name].
    /// </summary>
    private const string _strGr_Added = "Added";
    private const string _strGr_Assigned = "Assigned";
    /// <summary>
    /// Longest accepted document name: Browse truncates to it, AddTolist rejects longer names, and
    /// the text box MaxLength is set from it.
    /// </summary>
    private const int _intDoc_Max_Length = 40;

    //////////////////////////////////////////////////////////
    // Descriptions from Database
    //////////////////////////////////////////////////////////
    private const string _strDescr_assigned = "Assigned";
    private const string _strDescr_removed = "Removed";
    private const string _strDescr_new = "Added";

    //////////////////////////////////////////////////////////
    // Colors
    //////////////////////////////////////////////////////////
    private System.Drawing.Color _colorAdded = System.Drawing.Color.Blue;
    /// <summary>
    /// These colors are the item state. SaveToDB, IsListModified, CountSelectedItems and the add,
    /// remove and restore paths compare ForeColor against them, so the three must stay distinct.
    /// </summary>
    private System.Drawing.Color _colorAssigned = System.Drawing.Color.Black;
    private System.Drawing.Color _colorRemoved = System.Drawing.Color.Gray;
    /// <summary>
    /// Strikeout font marks removed rows; _fontNormal is put back when a row is restored.
    /// </summary>
    private System.Drawing.Font _fontRemoved = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Strikeout, GraphicsUnit.Point, ((System.Byte)(204)));
    private System.Drawing.Font _fontNormal = new Font("Microsoft Sans Serif", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((System.Byte)(204)));

    #region DECLARE VARIABLES
    /// <summary>
    /// Set only by the OK button, so FormClosing skips the save prompt after OK has already saved.
    /// </summary>
    private bool _isOkClicked = false;
    /// <summary>
    /// Id of the synthetic root of the database folder tree; Load replaces it with a fresh GUID
    /// each time, and LoadLvForDoc keys the 'Database' combo entry to it.
    /// </summary>
    private Guid _guidParentFolder = System.Guid.Empty;
    /// <summary>
    /// Item type passed with every database call; ShowDialogCom sets it again before the dialog
    /// opens.
    /// </summary>
    private string _documentDbSecurityItemType = "D";
    /// <summary>
    /// Disk folder paths collected by AddFolder before Load; LoadLvForNGN copies them into
    /// _folderPaths.
    /// </summary>
    private ArrayList _aryFolders = new ArrayList();
    private int _userId;
    private int _securityId1;
    private int _securityId2;
    /// <summary>
    /// Lowercase names of every row on the right-hand list, removed ones included, so a duplicate
    /// check finds a removed name and restores it instead of adding a second row.
    /// </summary>
    ArrayList _alDocs = new ArrayList();
    /// <summary>
    /// Lowercase names not marked removed; passed to the browser control in database mode when a
    /// folder is loaded.
    /// </summary>
    ArrayList _alDocsAssigned = new ArrayList();
    private string[] _folderPaths = null;
    private int _intMaxProgressBar = 30;
    private ListViewColumnSorter _lvwColumnSorter;
    private OpenFileControl[] _openFileControls = null;
    /// <summary>
    /// Maps each combo item to the folder id string to load in database mode; entries are removed
    /// together with their combo items.
    /// </summary>
    Hashtable _hashCbFolderID = new Hashtable();
    /// <summary>
    /// Browser list view whose selection 'Add to List' uses; it follows the combo selection and the
    /// hide-assigned option.
    /// </summary>
    private ListView _currentListView = null;
    /// <summary>
    /// Lowercase names from the last LoadItems, handed to the browser controls so they can flag
    /// names already on the list.
    /// </summary>
    private string[] _docNames = null;
    private SecurityDatabaseHelper _databaseHelper;
    #endregion

    #region CONTROLS
    private System.ComponentModel.IContainer components = null;
    private System.Windows.Forms.Button bnCancel;
    private System.Windows.Forms.Button bnOK;
    private System.Windows.Forms.GroupBox grType;
    private System.Windows.Forms.Button bnAddText;
    private System.Windows.Forms.TextBox txtAddDocument;
    private System.Windows.Forms.Label label5;
    private System.Windows.Forms.Button bnBrowse;
    private System.Windows.Forms.GroupBox grDocFolder;
    private System.Windows.Forms.Label label3;
    private System.Windows.Forms.Button bnAddDocuments;
    private System.Windows.Forms.Label lbHeader1;
    private System.Windows.Forms.OpenFileDialog fdBrowse;
    private System.Windows.Forms.ListView lvDocs;
    private System.Windows.Forms.ColumnHeader name;
    private System.Windows.Forms.Button bnRemoveItems;
    private System.Windows.Forms.ColumnHeader description;
    private System.Windows.Forms.ImageCombo cbFolder;
    private System.Windows.Forms.GroupBox groupBox1;
    private System.Windows.Forms.Button bnRestore;
    private System.Windows.Forms.ImageList imageList1;
    private System.Windows.Forms.Button bnApply;
    private System.Windows.Forms.ToolStrip toolStrip1;
    private System.Windows.Forms.ToolStripDropDownButton tsBtnOptions;
    private System.Windows.Forms.ToolStripMenuItem tstList;
    private System.Windows.Forms.ToolStripMenuItem tstDetails;
    private System.Windows.Forms.ToolStripSeparator toolStripSeparator1;
    private System.Windows.Forms.ToolStripMenuItem tstAssigned;
    private System.Windows.Forms.ProgressBar progressBar1;
    private System.Windows.Forms.Label lblObjectsSelected;
    private System.Windows.Forms.FlowLayoutPanel flowLayoutPanel1;
    private System.Windows.Forms.Label lblProgressBar;
    private System.Windows.Forms.ToolStripButton tsUpError;
    #endregion

    /// <summary>
    /// Leaves setup to the caller, who must call SetDocumentPath and ShowDialogCom; any failure is
    /// reported in a message box and swallowed, so the form may be only partly built.
    /// </summary>
    public DocumentSecurityForm()
    {
      try
      {       
        InitializeComponent();
        progressBar1.Maximum = MaxProgressBar;
        _databaseHelper = new SecurityDatabaseHelper();
        // The mode is chosen here; it decides whether SetDocumentPath reads disk folders and which
        // pane loader Load runs.
        _isWordDocBuilder = _databaseHelper.IsWordDocumentBuilder();
      }
      catch (Exception initEx)
      {

        HandleException(initEx, "Unable to initialize DocumentSecurityForm.");
      }
    }

    /// <summary>
    /// Builds the form and shows it modally at once, so the constructor returns only after the
    /// dialog has closed.
    /// </summary>
    public DocumentSecurityForm(int userid)
    {
      try
      {
        InitializeComponent();
        progressBar1.Maximum = MaxProgressBar;
        _databaseHelper = new SecurityDatabaseHelper();
        _isWordDocBuilder = _databaseHelper.IsWordDocumentBuilder();
        // Folders must be collected before ShowDialogCom, because the Load event raised inside
        // ShowDialog builds the disk browsers from them.
        SetDocumentPath(userid);
        ShowDialogCom(userid);        
      }
      catch (Exception initEx)
      {

        HandleException(initEx, "Unable to initialize DocumentSecurityForm.");
      }
    }

    private void HandleException(Exception e, string message)
    {
      MessageBox.Show(this, (message + "\n\nException message: " + e.Message), this.Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
    }

    #region PUBLIC METHODS

    /// <summary>
    /// In disk mode, reads the user's folder paths from the database and keeps each one that
    /// exists; missing folders and an empty result only produce a message. In Word builder mode it
    /// does nothing, and a missing database helper throws.
    /// </summary>
    public void SetDocumentPath(int userId)
    {
      if (!_isWordDocBuilder)
      {
        if (_databaseHelper != null)
        {
          ArrayList arPaths = _databaseHelper.GetDocumentsPath(userId);
          if (arPaths != null && arPaths.Count > 0)
          {
            for (int i = 0; i < arPaths.Count; i++)
            {
              if (Directory.Exists(arPaths[i].ToString()))
                AddFolder(arPaths[i].ToString());
              else
                MessageBox.Show(this, "Unable to find directory: " + arPaths[i].ToString() + ".", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
          }
          else
            MessageBox.Show(this, "No document folder path found in the database.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        else
          throw new Exception("Database is not initialized.");
      }
    }

    /// <summary>
    /// Sets the ids that LoadItems and SaveToDB use, then shows the form modally. Returns false
    /// only when setup or ShowDialog throws; closing with Cancel still returns true.
    /// </summary>
    public bool ShowDialogCom(int userid)
    {
      try
      {
        // The first security id is fixed at 1 and the second comes from the global settings; both
        // must be set before ShowDialog raises Load.
        _securityId1 = 1;
        _securityId2 = GlobalSettings.DocumentDbSecurityId;
        _userId = userid;
        _documentDbSecurityItemType = "D";
        this.ShowDialog();
      }
      catch (Exception showEx)
      {
        HandleException(showEx, "Unable to proceed.");
        return false;
      }
      return true;
    }

    #endregion

    #region EVENT HANDLERS

    /// <summary>
    /// Fills the text box with the picked file's name without its extension, cut to the maximum
    /// length. Example: 'report.ngn' has Extension '.ngn' at index 6, so the box gets 'report'; a
    /// name that is only '.ngn' has it at index 0 and is kept whole.
    /// </summary>
    private void bnBrowse_Click(object sender, System.EventArgs e)
    {
      fdBrowse = new System.Windows.Forms.OpenFileDialog();
      fdBrowse.Title = "Select filenames to add to security list";
      if (_isWordDocBuilder)
      {
        fdBrowse.DefaultExt = "ngn | doc";
        fdBrowse.Filter = "EMR Documents (*.ngn)|*.ngn |EMR Documents(*.doc)|*.doc";
      }
      else
      {
        fdBrowse.DefaultExt = "ngn";
        fdBrowse.Filter = "EMR Documents (*.ngn)|*.ngn";
      }
      fdBrowse.Multiselect = false;
      fdBrowse.ShowDialog();
      // A new dialog is made on each click, so after Cancel FileName is empty, File.Exists fails
      // and the text box stays unchanged.
      if (File.Exists(fdBrowse.FileName))
      {
        FileInfo finfo = new FileInfo(fdBrowse.FileName);
        string fname = finfo.Name;
        if (finfo.Name.LastIndexOf(finfo.Extension) > 0)
          fname = finfo.Name.Substring(0, finfo.Name.LastIndexOf(finfo.Extension));
        // Example: a 45-character base name shows the warning and keeps its first 40 characters.
        if (fname.Length > _intDoc_Max_Length)
        {
          MessageBox.Show(this, "The filename is longer than " + _intDoc_Max_Length + " characters. The filename will be truncated.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
          fname = fname.Substring(0, _intDoc_Max_Length);
        }
        txtAddDocument.Text = fname;
      }
    }

    private void bnAddDocuments_Click(object sender, System.EventArgs e)
    {
      AddTolist(_currentListView);
    }

    /// <summary>
    /// Adds one typed name. A new name becomes a blue Added row and enters both name lists; a known
    /// name in a gray Removed row is restored to Assigned; any other known name is refused. Returns
    /// true only when the list changed, which tells bnAddText_Click to notify the browser controls.
    /// </summary>
    private bool AddDocument(string fileName)
    {
      if (fileName.Length == 0)
        MessageBox.Show(this, "Please provide a document name.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
      else if (!ValidateFilename(fileName))
      {
        MessageBox.Show(this, "Unable to add the document name to security because it contains invalid characters.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
      }
      else
      {
        ListViewItem item = new ListViewItem();
        // Row keys and both name lists use the lowercase form, so 'Note' and 'note' count as the
        // same document.
        string itemName = fileName.ToLower();
        if (!_alDocs.Contains(itemName))
        {
          item.Text = fileName;
          item.Name = itemName;
          item.ForeColor = _colorAdded;
          item.SubItems.Add(_strGr_Added);
          lvDocs.Items.Add(item);
          item.Group = lvDocs.Groups[_strGr_Added];
          lvDocs.Sort();
          item.EnsureVisible();
          _alDocs.Add(itemName);
          _alDocsAssigned.Add(itemName);
          SetModified(true);        
        }
        else
        {
          item = lvDocs.Items[itemName];
          if (item.ForeColor == _colorRemoved)
          {
            item.UseItemStyleForSubItems = true;
            item.ForeColor = _colorAssigned;
            item.SubItems[1].Text = _strGr_Assigned;
            item.Font = _fontNormal;
            item.Group = lvDocs.Groups[_strGr_Assigned];
            // A restore can bring the list back to its saved state, so the flag is recomputed
            // rather than set to true.
            SetModified(this.IsListModified());
            _alDocsAssigned.Add(itemName);
            lvDocs.Sort();
            item.EnsureVisible();
          }
          else
          {
            MessageBox.Show(this, "This name is already present on the list.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
            return false;
          }
        }
        return true;
      }
      return false;
    }

    /// <summary>
    /// The trimmed text is used both for adding and for marking, so leading or trailing spaces
    /// never reach the list.
    /// </summary>
    private void bnAddText_Click(object sender, System.EventArgs e)
    {      
      if (AddDocument(txtAddDocument.Text.Trim()))
      {
        MarkAdded(txtAddDocument.Text.Trim());
        txtAddDocument.Text = String.Empty;        
      }      
    }

    /// <summary>
    /// Forwards to every browser control; _openFileControls must already exist, which Load ensures
    /// in both modes.
    /// </summary>
    private void MarkAdded(string name)
    {
      for (int i = 0; i < _openFileControls.Length; i++)
        _openFileControls[i].MarkAdded(name);
    }

    private void MarkAdded(string[] names)
    {
      for (int i = 0; i < _openFileControls.Length; i++)
        _openFileControls[i].MarkAdded(names);
    }

    /// <summary>
    /// Moves the selected document items of a browser list view onto the right-hand list in one
    /// batch. Only items showing the ng_document image are taken. Each is rejected when too long,
    /// reported when already present, restored when removed, or created as Added. New rows are
    /// gathered and inserted with one AddRange, the list is sorted once, and problems are reported
    /// afterwards in at most three message boxes.
    /// </summary>
    private void AddTolist(ListView fileNames)
    {     
      if (fileNames.SelectedItems.Count > 0)
      {
        lvDocs.BeginUpdate();
        _currentListView.BeginUpdate();
        Cursor.Current = Cursors.WaitCursor;
        StartProgressBar("Adding documents...");

        string files = string.Empty;
        string lengthFiles = string.Empty;
        string invalidFiles = string.Empty;

        // Indexed by selection position, so slots for skipped items stay null; the whole arrays go
        // to MarkAdded and MarkAssigned.
        string[] docAddedSelectedItems = new string[fileNames.SelectedItems.Count];
        string[] docAssignedSelectedItems = new string[fileNames.SelectedItems.Count];
        ListViewItem item = null;
        ArrayList alItemsToAdd = new ArrayList();
        int ifiles = 0;
        int ilengthFiles = 0;
        int iinvalid = 0;
        // Each problem message lists at most 30 names; the 31st adds one ellipsis and later ones
        // are only counted. Example: 35 duplicates show 30 quoted names followed by ' ...'.
        int iUfMessages = 30;
        for (int i = 0; i < fileNames.SelectedItems.Count; i++)
        {
          // 3 - files
          if (fileNames.SelectedItems[i].ImageIndex == (int)ENUM_IMAGELIST.ng_document)
          {
            string filename = fileNames.SelectedItems[i].Text;
            filename = filename.Trim();
            if (!ValidateFilename(filename))
            {
              if (iinvalid < iUfMessages)
                invalidFiles += "'" + filename + "', ";
              else if (iinvalid == iUfMessages)
                invalidFiles += " ...   ";
              iinvalid++;
              continue;
            }
            else if (filename.Length > _intDoc_Max_Length)
            {
              if (ilengthFiles < iUfMessages)
                lengthFiles += "'" + filename + "', ";
              else if (ilengthFiles == iUfMessages)
                lengthFiles += " ...   ";
              ilengthFiles++;
              continue;
            }

            string itemName = filename.ToLower();
            if (!_alDocs.Contains(itemName))
            {
              item = new ListViewItem(filename);
              item.Name = itemName;
              item.ForeColor = _colorAdded;
              item.SubItems.Add(_strGr_Added);
              item.Group = lvDocs.Groups[_strGr_Added];
              alItemsToAdd.Add(item);
              docAddedSelectedItems[i] = filename;

              _alDocs.Add(itemName);
              _alDocsAssigned.Add(itemName);
              // SetModified runs only for the first new row rather than once per row.
              if (!this.IsModified)
                SetModified(true);
            }
            else
            {
              item = lvDocs.Items[itemName];
              if (item.ForeColor == _colorRemoved)
              {
                item.UseItemStyleForSubItems = true;
                item.ForeColor = _colorAssigned;
                item.SubItems[1].Text = _strGr_Assigned;
                item.Group = lvDocs.Groups[_strGr_Assigned];
                item.Font = _fontNormal;
                docAssignedSelectedItems[i] = filename;
                SetModified(this.IsListModified());
                _alDocsAssigned.Add(itemName);
              }
              else
              {
                if (ifiles < iUfMessages)
                  files += "'" + filename + "', ";
                else if (ifiles == iUfMessages)
                  files += " ...   ";
                ifiles++;
              }
            }
          }
        }

        if (alItemsToAdd.Count > 0)
        {
          ListViewItem[] _itemsToAdd = new ListViewItem[alItemsToAdd.Count];
          for (int i = 0; i < alItemsToAdd.Count; i++)
            _itemsToAdd[i] = (ListViewItem)alItemsToAdd[i];
          lvDocs.Items.AddRange(_itemsToAdd);
        }
        lvDocs.Sort();

        // item holds the last row handled, so the view scrolls to it.
        if (item != null)
            item.EnsureVisible();
        MarkAdded(docAddedSelectedItems);
        MarkAssigned(docAssignedSelectedItems);
        EndProgressBar();
        _currentListView.EndUpdate();
        lvDocs.EndUpdate();
        Cursor.Current = Cursors.Default;
        if (files.Length > 0)
        {
          // Substring drops the final two characters: "'a', 'b', " becomes "'a', 'b'" before the
          // period is appended.
          string fMsg = "The following filenames are already present on the list:\n\n" + files.Substring(0, (files.Length - 2)) + ".";
          MessageBox.Show(this, fMsg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        if (lengthFiles.Length > 0)
        {
          string lfMsg = "Unable to add filenames which length exceeds " + _intDoc_Max_Length + " characters:\n\n" + lengthFiles.Substring(0, (lengthFiles.Length - 2)) + ".";
          MessageBox.Show(this, lfMsg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
        if (invalidFiles.Length > 0)
        {
          string ufMsg = "Unable to add filenames which contain invalid characters.\n\n" + invalidFiles.Substring(0, (invalidFiles.Length - 2)) + ".";
          MessageBox.Show(this, ufMsg, this.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }        
      }
      Cursor.Current = Cursors.Default;
    }

    /// <summary>
    /// Progress is shown only as label text; Update repaints the label at once because the UI
    /// thread stays busy until the work ends.
    /// </summary>
    private void StartProgressBar(string text)
    {
      lblProgressBar.Text = text;
      lblProgressBar.Update();
    }

    private void EndProgressBar(string text)
    {
      lblProgressBar.Text = text;
      lblProgressBar.Update();
    }

    private void EndProgressBar()
    {
      lblProgressBar.Text = String.Empty;
      lblProgressBar.Update();
    }

    private void GetProgressBarValue()
    {
    }

    /// <summary>
    /// Removes the selected Added or Assigned names after confirmation. Added rows were never
    /// saved, so they are deleted and dropped from both name lists; Assigned rows turn gray with
    /// strikeout and leave only the assigned list, so SaveToDB deletes them and re-adding the name
    /// restores the row.
    /// </summary>
    private void bnRemoveItems_Click(object sender, System.EventArgs e)
    {
      int selectedCount = CountSelectedItems(false);
      _currentListView.BeginUpdate();
      lvDocs.BeginUpdate();
      if (selectedCount == 0)
        MessageBox.Show(this, "There are no items to remove. Please select document names marked as '" + _strGr_Added + "' or '" + _strGr_Assigned + "'.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
      else
      {
        string attachMessage = "Are you sure you want to remove " + selectedCount + " item(s) from the list?";
        if (selectedCount == 1)
          attachMessage = "Are you sure you want to remove '" + lvDocs.SelectedItems[0].Text + "'?";

        if (DialogResult.Yes == MessageBox.Show(this, attachMessage, this.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question))
        {
          Cursor.Current = Cursors.WaitCursor;
          StartProgressBar("Removing documents...");
          // Names are copied first because removing rows changes SelectedItems while the loop
          // runs.
          int itemCount = lvDocs.SelectedItems.Count;
          string[] itemList = new string[itemCount];
          for (int i = 0; i < itemCount; i++)
            itemList[i] = lvDocs.SelectedItems[i].Text;

          for (int i = 0; i < itemCount; i++)
          {
            ListViewItem item = lvDocs.Items[itemList[i]];
            if (item.ForeColor == _colorAdded)
            {
              _alDocs.Remove(item.Name);
              _alDocsAssigned.Remove(item.Name);
              lvDocs.Items.Remove(item);
            }
            else
            {
              // With item style off for subitems, the status cell keeps its own color, set to gray
              // just below.
              item.UseItemStyleForSubItems = false;
              item.SubItems[1].Text = _strGr_Removed;
              item.Group = lvDocs.Groups[_strGr_Removed];
              item.Font = _fontRemoved;
              item.ForeColor = _colorRemoved;
              item.SubItems[1].ForeColor = _colorRemoved;
              _alDocsAssigned.Remove(item.Name);
            }
          }
          UnmarkAssigned(itemList);
          // Recomputed, since deleting only unsaved rows can leave nothing pending.
          SetModified(IsListModified());
          EndProgressBar();
        }
      }
      lvDocs.EndUpdate();
      _currentListView.EndUpdate();
      Cursor.Current = Cursors.Default;
    }

    private void bnCancel_Click(object sender, System.EventArgs e)
    {
      this.Close();
    }

    /// <summary>
    /// Saves pending changes without a message, then rebuilds the list from the database so every
    /// row is Assigned, hands the new names to the browser controls and resets sorting to the name
    /// column ascending.
    /// </summary>
    private void bnApply_Click(object sender, System.EventArgs e)
    {
      Cursor.Current = Cursors.WaitCursor;
      SaveToDB(false);
      StartProgressBar("Applying changes...");
      lvDocs.Items.Clear();
      lvDocs.Groups[_strGr_Added].Items.Clear();
      lvDocs.Groups[_strGr_Removed].Items.Clear();
      lvDocs.Groups[_strGr_Assigned].Items.Clear();

      // LoadItems only appends rows, which is why the list and its groups are cleared first.
      LoadItems();

      // update the status - assigned
      for (int i = 0; i < _openFileControls.Length; i++)
        _openFileControls[i].ChangeStatus(_docNames);
      SetModified(false);
      _lvwColumnSorter.SortColumn = 0;
      _lvwColumnSorter.Order = SortOrder.Ascending;
      lvDocs.Sort();
      lblObjectsSelected.Text = lvDocs.SelectedItems.Count + _strDocuments_Selected;
      EndProgressBar();
      Cursor.Current = Cursors.Default;
    }

    /// <summary>
    /// Saves only when something is pending; _isOkClicked is set before Close so FormClosing does
    /// not ask again.
    /// </summary>
    private void bnOK_Click(object sender, System.EventArgs e)
    {
      Cursor.Current = Cursors.WaitCursor;
      if (this.IsModified)
        SaveToDB(true);
      this._isOkClicked = true;
      Cursor.Current = Cursors.Default;
      this.Close();
    }

    /// <summary>
    /// Count selected objects
    /// </summary>
    private int CountSelectedItems(bool isCountRemoved)
    {
      // With true, counts selected Removed rows for Restore; with false, counts selected Added or
      // Assigned rows for Remove.
      Cursor.Current = Cursors.WaitCursor;
      
      if (isCountRemoved)
        StartProgressBar("Preparing to restore...");
      else
        StartProgressBar("Preparing to remove...");
      int count = 0;
      for (int i = 0; i < lvDocs.SelectedItems.Count; i++)
      {
        ListViewItem item = lvDocs.SelectedItems[i];        
        if (isCountRemoved && item.ForeColor == _colorRemoved)
          count++;
        else if (!isCountRemoved)
        {
          if (item.ForeColor == _colorAdded || item.ForeColor == _colorAssigned )
            count++;
        }
      }
      EndProgressBar();
      Cursor.Current = Cursors.Default;
      return count;
    }

    /// <summary>
    /// Marks items on the Open Files list control as "Assigned".
    /// </summary>
    /// <param name="name">Item name.</param>
    private void MarkAssigned(string name)
    {
      for(int i = 0; i < _openFileControls.Length; i++)
        _openFileControls[i].MarkAssigned(name);
    }

    /// <summary>
    /// Marks items on the Open Files list control as "Assigned".
    /// </summary>
    /// <param name="names">Items names.</param>
    private void MarkAssigned(string[] names)
    {
      for (int i = 0; i < _openFileControls.Length; i++)
        _openFileControls[i].MarkAssigned(names);
    }

    /// <summary>
    /// Unmockes item on the Open Files list control.
    /// </summary>
    /// <param name="name">Name of the document to be unmarked.</param>
    private void UnmarkAssigned(string name)
    {      
      for (int i = 0; i < _openFileControls.Length; i++)
        _openFileControls[i].UnmarkAssigned(name);
    }

    /// <summary>
    /// Unmockes items on the Open Files list control.
    /// </summary>
    /// <param name="names"> Names of the documents to be unmarked.</param>
    private void UnmarkAssigned(string[] names)
    {
      for (int i = 0; i < _openFileControls.Length; i++)
        _openFileControls[i].UnmarkAssigned(names);
    }

    /// <summary>
    /// Sets modified flag and button Apply 
    /// </summary>
    /// <param name="isModified">New value for modified flag.</param>
    private void SetModified(bool isModified)
    {
      // IsModified drives the save prompt on close and the save on OK; Apply is enabled exactly
      // when it is true.
      IsModified = isModified;
      bnApply.Enabled = isModified;
    }

    /// <summary>
    /// Save results to DB    
    /// </summary>
    private void SaveToDB(bool showMessage)
    {
      // Set before any write, so IsDatabaseModified reports true once a save has started, even if
      // no row needed a write.
      _isDatabaseModified = true;
      StartProgressBar("Saving document names to database...");
      // Only the colors decide the write: blue rows are added, gray rows removed, black rows left
      // alone.
      for (int i = 0; i < lvDocs.Items.Count; i++)
      {
        ListViewItem item = lvDocs.Items[i];
        if (item.ForeColor == _colorAdded)
          _databaseHelper.AddDocumentToSecurity(item.Text, _securityId1, _securityId2, _userId, _documentDbSecurityItemType);
        else if (lvDocs.Items[i].ForeColor == _colorRemoved)
          _databaseHelper.RemoveDocumentFromSecurity(item.Text, _securityId1, _securityId2, _userId, _documentDbSecurityItemType);        
      }
      EndProgressBar();
    }

    /// <summary>
    /// Double-click on one row: a Removed row asks to restore it, any other row goes through the
    /// Remove handler and its confirmation.
    /// </summary>
    private void lvDocs_DoubleClick(object sender, System.EventArgs e)
    {
      if (sender is ListView && ((ListView)sender).SelectedItems.Count == 1)
      {
        if (((ListView)sender).SelectedItems[0].ForeColor == _colorRemoved)
        {
          // restore
          if (DialogResult.Yes == MessageBox.Show(this, "Do you want to restore '" + ((ListView)sender).SelectedItems[0].Text + "'?", this.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question))
          {
            RestoreItem(((ListView)sender).SelectedItems[0]);
            SetModified(IsListModified());
          }
        }
        else
          this.bnRemoveItems_Click(sender, e);
      }      
    }

    /// <summary>
    /// Reverses the removed styling in place, puts the name back in the assigned list and tells the
    /// browser controls; callers recompute the modified flag afterwards.
    /// </summary>
    private void RestoreItem(ListViewItem item)
    {
      item.Group = lvDocs.Groups[_strGr_Assigned];
      item.SubItems[1].Text = _strGr_Assigned;
      item.ForeColor = _colorAssigned;
      MarkAssigned(item.Text);
      _alDocsAssigned.Add(item.Name);
      item.UseItemStyleForSubItems = true;
      item.Font = _fontNormal;
    }

    /// <summary>
    /// Replaces both name lists and _docNames with the rows returned for the current item type and
    /// security ids, making one black Assigned row per Description value. When no table comes back,
    /// the name lists stay empty and _docNames keeps its old value.
    /// </summary>
    private void LoadItems()
    {
      DataSet ds = _databaseHelper.GetDocuments(_documentDbSecurityItemType, SecurityId1, SecurityId2);
      _alDocs = new ArrayList();
      _alDocsAssigned = new ArrayList();
      if (ds != null && ds.Tables.Count > 0 && ds.Tables[0] != null)
      {
        _docNames = new string[ds.Tables[0].Rows.Count];
        ListViewItem[] itemsArray = new ListViewItem[ds.Tables[0].Rows.Count];
        for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
        {
          string description = ds.Tables[0].Rows[i]["Description"].ToString();
          string docNameToLower = description.ToLower();
          ListViewItem item = new ListViewItem(description);
          item.Group = lvDocs.Groups[_strGr_Assigned];
          item.ForeColor = _colorAssigned;
          item.SubItems.Add(_strGr_Assigned);
          item.Name = description.ToLower();
          itemsArray[i] = item;

          _docNames[i] = docNameToLower;
          _alDocs.Add(docNameToLower);
          _alDocsAssigned.Add(docNameToLower);
        }
        lvDocs.Items.AddRange(itemsArray);
      }
    }

    /// <summary>
    /// Column indexes for the sorter; Load sorts by the status column first.
    /// </summary>
    private enum _listViewColumns
    {
      name = 0,
      description = 1
    }

    /// <summary>
    /// Without OK, pending changes prompt Yes, No or Cancel: Cancel keeps the form open, No
    /// discards, Yes saves with a message. With nothing pending the close simply proceeds. After OK
    /// the form is disposed directly, since OK already saved.
    /// </summary>
    private void DocumentSecurityForm_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
    {
      if (!_isOkClicked)
      {
        if (this.IsModified)
        {
          DialogResult dr = MessageBox.Show(this, "Do you want to save changes?", this.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
          Cursor.Current = Cursors.WaitCursor;
          if (dr == DialogResult.Cancel)
            e.Cancel = true;
          else if (dr == DialogResult.No)
            this.Dispose(true);
          else if (dr == DialogResult.Yes)
          {
            SaveToDB(true);
            this.Dispose(true);
          }
          Cursor.Current = Cursors.Default;
        }
      }
      else
      {
        Cursor.Current = Cursors.WaitCursor;        
        this.Dispose(true);        
        Cursor.Current = Cursors.Default;
      }
    }

    /// <summary>
    /// Runs inside ShowDialog. Loads the saved names first, because both pane loaders read
    /// _docNames, then installs the sorter and builds the browser pane for the current mode.
    /// </summary>
    private void DocumentSecurityForm_Load(object sender, System.EventArgs e)
    {
      _guidParentFolder = System.Guid.NewGuid();
      Cursor.Current = Cursors.WaitCursor;
      if (_databaseHelper != null)
      {
        LoadItems();       
      }
      else
        throw new Exception("Unable to load data from the database.");

      // init the list view
      _lvwColumnSorter = new ListViewColumnSorter();
      lvDocs.ListViewItemSorter = _lvwColumnSorter;
      _lvwColumnSorter.SortColumn = (int)_listViewColumns.description;
      _lvwColumnSorter.Order = SortOrder.Ascending;  
      
      if (_isWordDocBuilder)
        LoadLvForDoc();
      else
        LoadLvForNGN();
      Cursor.Current = Cursors.Default;
    }

    /// <summary>
    /// NGN mode makes one OpenFileControl per disk folder that SetDocumentPath found. With no
    /// folders the controls array stays empty and the current list view is an empty placeholder.
    /// </summary>
    private void LoadLvForNGN()
    {
      // The empty array and placeholder view are set before the early return, so the handlers that
      // loop over the controls or use _currentListView find objects rather than null.
      _openFileControls = new OpenFileControl[0];
      _currentListView = new ListView();
      if (_aryFolders.Count == 0)
        return;     

      cbFolder.ChildFolderShift = 0;      
      _folderPaths = new string[_aryFolders.Count];
      for (int i = 0; i < _aryFolders.Count; i++) 
        if (_aryFolders[i] is string)
          _folderPaths[i] = _aryFolders[i].ToString();

      InitControls(true);    
      
    }

    internal const string NULL_FOLDER_ID = "00000000-0000-0000-0000-000000000000";

    private DataTable _dtDBFileNames = null;
    private DataTable _dtDBFolderNames = null;
    /// <summary>
    /// Database mode: builds the folder table once and caches both tables, then creates a single
    /// browser control fed by them. A synthetic 'Template Sets' folder goes under the root id,
    /// every folder without a parent moves under it, and the folder whose id equals Guid.Empty is
    /// hung directly under the root, with a 'Document Folders' row of that id added when none
    /// exists.
    /// </summary>
    private void LoadLvForDoc()
    {
      // The first combo entry is the tree root; its key is the session's parent id, so selecting
      // it loads the top level.
      cbFolder.Items.Add(new ImageComboItem("Database", 4));
      _hashCbFolderID.Add(cbFolder.Items[0], _guidParentFolder.ToString());
      if (_dtDBFileNames == null)
        _dtDBFileNames = _databaseHelper.GetAllDocuments();
      if (_dtDBFolderNames == null)
      {
        _dtDBFolderNames = _databaseHelper.GetAllFolders();
        if (_dtDBFolderNames != null)
        {
          Guid guidTemplate = System.Guid.NewGuid();
          DataRow newTemplateFolder = _dtDBFolderNames.NewRow();
          newTemplateFolder["folder_name"] = "Template Sets";
          newTemplateFolder["folder_id"] = guidTemplate;
          newTemplateFolder["folder_parent_id"] = _guidParentFolder;
          _dtDBFolderNames.Rows.Add(newTemplateFolder);

          // Columns are made writable before the parent ids of existing rows are rewritten below.
          foreach (DataColumn dc in _dtDBFolderNames.Columns)          
            dc.ReadOnly = false;

          for (int i = 0; i < _dtDBFolderNames.Rows.Count; i++)
          {
            // Runs after the Template Sets row is added; that row already has a parent, so it is
            // not moved under itself.
            if (_dtDBFolderNames.Rows[i]["folder_parent_id"] == DBNull.Value)
              _dtDBFolderNames.Rows[i]["folder_parent_id"] = guidTemplate;
          }

          bool isRootFolderPresent = false;
          for (int i = 0; i < _dtDBFolderNames.Rows.Count; i++)
          {
            if (_dtDBFolderNames.Rows[i]["folder_id"].ToString() == Guid.Empty.ToString())
            {
              isRootFolderPresent = true;
              _dtDBFolderNames.Rows[i]["folder_parent_id"] = _guidParentFolder;
            }
          }

          if (!isRootFolderPresent)
          {
            DataRow dr = _dtDBFolderNames.NewRow();
            dr["folder_name"] = "Document Folders";
            dr["folder_id"] = Guid.Empty;
            dr["folder_parent_id"] = _guidParentFolder;
            _dtDBFolderNames.Rows.Add(dr);
          }
        }
      }
      _openFileControls = new OpenFileControl[1];
      _openFileControls[0] = InitOpenFileControl(0, _dtDBFileNames, _dtDBFolderNames);      
      _openFileControls[0].SortDefault();
      _currentListView = _openFileControls[0].lvFilesNoStatus;
      // Setting the index raises SelectedIndexChanged, which fills the browser from the root
      // folder.
      cbFolder.SelectedIndex = 0;
    }

    /// <summary>
    /// Initializes OpenFileControls.
    /// </summary>
    /// <param name="includeCombobox">Flag for including Combo Box.</param>
    private void InitControls(bool includeCombobox)
    {      
      // Disk mode: one combo entry and one browser control per folder, in the same order, so combo
      // index i selects control i.
      try
      {               
        if (includeCombobox)
          cbFolder.ImageList = imageList1;
        if (_folderPaths.Length > 0)
        {
          _openFileControls = new OpenFileControl[_folderPaths.Length];
          for (int i = 0; i < _folderPaths.Length; i++)
          {            
            if (includeCombobox)
            {
              DirectoryInfo dir = new DirectoryInfo(_folderPaths[i]);
              cbFolder.Items.Add(new ImageComboItem(dir.Name, 2)); // explorer_folder -> 2
            }
            _openFileControls[i] = InitOpenFileControl(i);
            _openFileControls[i].PopulateListViewNGN(_folderPaths[i], _docNames);
            _openFileControls[i].SortDefault();
          }
          // Whichever list view of the first control is visible becomes the source for 'Add to
          // List'.
          if (_openFileControls[0].lvFiles.Visible)
            _currentListView = _openFileControls[0].lvFiles;
          else
            _currentListView = _openFileControls[0].lvFilesNoStatus;
          cbFolder.SelectedIndex = 0;
        }
      }
      catch (Exception ex)
      {
        throw ex;
      }
    }

    /// <summary>
    /// Initializes OpenFileControl.
    /// </summary>
    /// <param name="index">Location in grDocFolder.Controls array.</param>
    /// <returns></returns>
    private OpenFileControl InitOpenFileControl(int index)
    {
      // Every control gets the same location and size inside grDocFolder, so visibility decides
      // which one shows; its double-click is routed back to this form.
      OpenFileControl ofc = new OpenFileControl();
      grDocFolder.Controls.Add(ofc);
      ofc.AutoSize = true;
      ofc.Location = new System.Drawing.Point(9, 16);
      ofc.Name = "openFileControl" + index;
      ofc.Size = new System.Drawing.Size(397, 280);
      ofc.TabIndex = 23;
      ofc.OnOpenFileDoubleClick += new OpenFileControl.DelDoubleClick(openFileControl_OnOpenFileDoubleClick);
      ofc.lvFilesNoStatus.SmallImageList = imageList1;
      ofc.lvFiles.SmallImageList = imageList1;
      return ofc;
    }

    private OpenFileControl InitOpenFileControl(int index, DataTable dtFiles, DataTable dtFolders)
    {
      OpenFileControl ofc = new OpenFileControl();
      // This overload also hands the cached database tables to the control.
      ofc._dtDBFileNames = dtFiles;
      ofc._dtDBFolderNames = dtFolders;
      grDocFolder.Controls.Add(ofc);
      ofc.AutoSize = true;
      ofc.Location = new System.Drawing.Point(9, 16);
      ofc.Name = "openFileControl" + index;
      ofc.Size = new System.Drawing.Size(397, 280);
      ofc.TabIndex = 23;
      ofc.OnOpenFileDoubleClick += new OpenFileControl.DelDoubleClick(openFileControl_OnOpenFileDoubleClick);
      ofc.lvFilesNoStatus.SmallImageList = imageList1;
      ofc.lvFiles.SmallImageList = imageList1;
      return ofc;
    }

    /// <summary>
    /// Handles double click event in grDocFolder.
    /// </summary>    
    private void openFileControl_OnOpenFileDoubleClick(ListView lv)
    {     
      // A single selected folder item opens that folder; any other double-click adds the selected
      // items to the list.
      if (lv.SelectedItems.Count == 1 && lv.SelectedItems[0].ImageIndex == (int)ENUM_IMAGELIST.explorer_folder) // explorer_folder -> 2
        OpenFolder(lv.SelectedItems[0]);
      else
        AddTolist(lv);
    }

    /// <summary>
    /// Opens the folder double clicked.
    /// </summary>
    /// <param name="lvi">ListViewItem representing folder.</param>
    private void OpenFolder(ListViewItem lvi)
    {
      // Finds the folder id in whichever of the first control's two folder maps holds the item,
      // appends a combo entry keyed by it and selects it, which loads that folder and extends the
      // breadcrumb by one level.
      if (_openFileControls[0]._hashFolderIDStatus.ContainsKey(lvi))
      {
        cbFolder.Items.Add(new ImageComboItem(lvi.Text, 2)); // explorer_folder -> 2
        _hashCbFolderID.Add(cbFolder.Items[cbFolder.Items.Count - 1], _openFileControls[0]._hashFolderIDStatus[lvi].ToString());        
        cbFolder.SelectedIndex = cbFolder.Items.Count - 1;
      }
      else if (_openFileControls[0]._hashFolderIDNoStatus.ContainsKey(lvi))
      {
        cbFolder.Items.Add(new ImageComboItem(lvi.Text, 2)); // explorer_folder -> 2
        _hashCbFolderID.Add(cbFolder.Items[cbFolder.Items.Count - 1], _openFileControls[0]._hashFolderIDNoStatus[lvi].ToString());        
        cbFolder.SelectedIndex = cbFolder.Items.Count - 1;
      }
      else      
        throw new Exception("Unable to load folder.");
    }  

    private void txtAddDocument_KeyPress(object sender, System.Windows.Forms.KeyPressEventArgs e)
    {
      // Enter in the text box acts as the Add button.
      if (e.KeyChar == (char)Keys.Enter)
        this.bnAddText_Click(null, null);
    }

    private void lvDocs_ColumnClick(object sender, ColumnClickEventArgs e)
    {      
      // Header images are cleared on every click before the sort changes.
      for (int i = 0; i < lvDocs.Columns.Count; i++)
        lvDocs.Columns[i].ImageIndex = -1;

      // Determine if clicked column is already the column that is being sorted.
      if (e.Column == _lvwColumnSorter.SortColumn)
      {
        // Reverse the current sort direction for this column.
        if (_lvwColumnSorter.Order == SortOrder.Ascending)
          _lvwColumnSorter.Order = SortOrder.Descending;
        else
          _lvwColumnSorter.Order = SortOrder.Ascending;
      }
      else
      {
        // Set the column number that is to be sorted; default to ascending.
        _lvwColumnSorter.SortColumn = e.Column;
        _lvwColumnSorter.Order = SortOrder.Ascending;
      }
      // Perform the sort with these new sort options.
      lvDocs.Sort();
    }

    /// <summary>
    /// Restores the selected Removed rows after confirmation; other selected rows are left as they
    /// are.
    /// </summary>
    private void bnRestore_Click(object sender, System.EventArgs e)
    {
      int selectedCount = CountSelectedItems(true);
      if (selectedCount == 0)
        MessageBox.Show(this, "There are no items to restore. Please select document names marked as '" + _strGr_Removed + "'.", this.Text, MessageBoxButtons.OK, MessageBoxIcon.Information);
      else
      {        
        string attachMessage = "Do you want to restore " + selectedCount + " item(s)?";
        if (selectedCount == 1)
          attachMessage = "Do you want to restore '" + lvDocs.SelectedItems[0].Text + "'?";

        if (DialogResult.Yes == MessageBox.Show(this, attachMessage, this.Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question))
        {
          lvDocs.BeginUpdate();
          _currentListView.BeginUpdate();
          Cursor.Current = Cursors.WaitCursor;
          StartProgressBar("Restoring documents...");

          for (int i = 0; i < lvDocs.SelectedItems.Count; i++)
          {
            ListViewItem item = lvDocs.SelectedItems[i];
            if (item.ForeColor == _colorRemoved)
            {
              RestoreItem(item);
            }
          }
          
          EndProgressBar();
          SetModified(IsListModified());
          Cursor.Current = Cursors.Default;
          lvDocs.EndUpdate();
          _currentListView.EndUpdate();
        }
      }
    }

    private void cbFolder_SelectedIndexChanged(object sender, System.EventArgs e)
    {      
      // In database mode the combo is a breadcrumb: the selected entry's folder is loaded, then
      // every entry after it is dropped along with its map key. Example: with Database, A, B and
      // Database selected, B and then A are removed.
      if (_isWordDocBuilder)
      {
        _openFileControls[0].PopulateListViewFromDB(_hashCbFolderID[cbFolder.Items[cbFolder.SelectedIndex]].ToString(), _alDocsAssigned, _docNames);              
        
        // The loop runs from the end so removals do not shift the indexes still to visit.
        for(int i = cbFolder.Items.Count - 1; i > cbFolder.SelectedIndex; i--)
        {
          _hashCbFolderID.Remove(cbFolder.Items[i]);
          cbFolder.Items.Remove(cbFolder.Items[i]); 
        }
        return;
      }

      // old NGN approach
      for (int i = 0; i < cbFolder.Items.Count; i++)
      {
        // Disk mode: combo entries and controls share indexes; only the selected control stays
        // visible and supplies _currentListView.
        if (i != cbFolder.SelectedIndex)
          _openFileControls[i].Visible = false;
        else
        {
          _openFileControls[i].Visible = true;
          if (_openFileControls[i].lvFiles.Visible)
            _currentListView = _openFileControls[i].lvFiles;
          else
            _currentListView = _openFileControls[i].lvFilesNoStatus;
        }      
      }
    }

    /// <summary>
    /// Must be called before the dialog loads; only folders present when Load runs get a browser.
    /// </summary>
    public void AddFolder(string folderPath)
    {
      _aryFolders.Add(folderPath);
    }

    /// <summary>
    /// Example: remove an Assigned row and then restore it; every row is black again, so this
    /// returns false and Apply is disabled.
    /// </summary>
    private bool IsListModified()
    {
      for (int i = 0; i < lvDocs.Items.Count; i++)
      {
        ListViewItem item = lvDocs.Items[i];
        if (item.ForeColor == _colorAdded || item.ForeColor == _colorRemoved)
          return true;
      }
      return false;
    }

    private void ChangeStatus()
    {
      int groupAddedSize = lvDocs.Groups[_strGr_Added].Items.Count;
      if (groupAddedSize > 0)
      {
        int s = 0;
        _docNames = new string[groupAddedSize];
        for (int i = 0; i < lvDocs.Items.Count; i++)
        {
          ListViewItem item = lvDocs.Items[i];
          if (item.Group == lvDocs.Groups[_strGr_Added])
          {
            item.Group = lvDocs.Groups[_strGr_Assigned];
            item.UseItemStyleForSubItems = true;
            item.SubItems[1].Text = _strGr_Assigned;
            item.Font = _fontNormal;
            item.ForeColor = _colorAssigned;
            _docNames[s] = item.Text.ToLower();
            s++;
          }
        }        
      }
      int groupRemoveSize = lvDocs.Groups[_strGr_Removed].Items.Count;
      if (groupRemoveSize > 0)
      {
        for (int i = 0; i < lvDocs.Items.Count; i++)
        {
          ListViewItem item = lvDocs.Items[i];
          if (item.Group == lvDocs.Groups[_strGr_Removed])
          {
            lvDocs.Items.Remove(item);
          }
        }
        lvDocs.Groups[_strGr_Removed].Items.Clear();       
      }
    }

    private void lvDocs_SelectedIndexChanged(object sender, System.EventArgs e)
    {
      lblObjectsSelected.Text = lvDocs.SelectedItems.Count + _strDocuments_Selected;
    }

    /// <summary>
    /// Switches both list views of every browser control to List and unchecks Details; CheckOnClick
    /// is swapped so clicking List again cannot uncheck it.
    /// </summary>
    private void tstList_Click(object sender, System.EventArgs e)
    {
      tstDetails.Checked = false;
      tstDetails.CheckOnClick = true;
      tstList.CheckOnClick = false;
      for (int i = 0; i < _openFileControls.Length; i++)
      {
        _openFileControls[i].lvFiles.View = View.List;
        _openFileControls[i].lvFilesNoStatus.View = View.List;
      }
    }

    private void tstDetails_Click(object sender, System.EventArgs e)
    {
      tstList.Checked = false;
      tstList.CheckOnClick = true;
      tstDetails.CheckOnClick = false;
      for (int i = 0; i < _openFileControls.Length; i++)
      {
        _openFileControls[i].lvFiles.View = View.Details;
        _openFileControls[i].lvFilesNoStatus.View = View.Details;
      }
    }

    /// <summary>
    /// Checked shows each control's status-free list view, unchecked shows its full list view.
    /// isAdjustSelectItems is raised around the swap, and _currentListView follows the visible
    /// control.
    /// </summary>
    private void tstAssigned_Click(object sender, System.EventArgs e)
    {
      Cursor.Current = Cursors.WaitCursor;
      StartProgressBar("Updating the view...");
      if (tstAssigned.Checked)
      {
        for (int i = 0; i < _openFileControls.Length; i++)
        {          
          _openFileControls[i].isAdjustSelectItems = true;
          _openFileControls[i].lvFilesNoStatus.Visible = true;
          _openFileControls[i].lvFiles.Visible = false;          
          if (_openFileControls[i].Visible)
            _currentListView = _openFileControls[i].lvFilesNoStatus;
          _openFileControls[i].isAdjustSelectItems = false;
        }
      }
      else
      {
        for (int i = 0; i < _openFileControls.Length; i++)
        {          
          _openFileControls[i].isAdjustSelectItems = true;
          _openFileControls[i].lvFilesNoStatus.Visible = false;
          _openFileControls[i].lvFiles.Visible = true;   
          if (_openFileControls[i].Visible)
            _currentListView = _openFileControls[i].lvFiles;
          _openFileControls[i].isAdjustSelectItems = false;
        }
      }
      EndProgressBar();
      Cursor.Current = Cursors.Default;
    }

    #endregion EVENT HANDLERS

    #region PROPERTIES
    private bool IsModified
    {
      get{ return this._isModified; }
      set { this._isModified = value; }
    }
    private bool _isModified = false;

    private bool _isWordDocBuilder = false;
    /// <summary>
    /// Lets the caller see after the dialog whether a save was started.
    /// </summary>
    public bool IsDatabaseModified
    {
      get { return _isDatabaseModified; }
    }
    public bool _isDatabaseModified = false;

    /// <summary>
    /// Read once in the constructor to set progressBar1.Maximum; setting it later does not change
    /// the bar.
    /// </summary>
    public int MaxProgressBar
    {
      get { return _intMaxProgressBar; }
      set { _intMaxProgressBar = value; }
    }

    public int SecurityId1
    {
      get { return _securityId1; }
      // Negative values are ignored and the previous id is kept.
      set { if (value >= 0) { _securityId1 = value; } }
    }

    public int SecurityId2
    {
      get { return _securityId2; }
      set { if (value >= 0) { _securityId2 = value; } }
    }
    #endregion

    #region INTERFACE DLL+COM
    /// <summary>
    /// Passes both ids to the database helper; always returns true.
    /// </summary>
    public bool TestEnterprisePracticeID(string enterpriseID, string practiceID)
    {
      this._databaseHelper.EnterprID = enterpriseID;
      this._databaseHelper.PracticeID = practiceID;
      return true;
    }


    /// <summary>
    /// Overrides the mode chosen in the constructor; to affect which pane is built it must be
    /// called before the dialog loads.
    /// </summary>
    public bool TestDocBuilderVersions(bool isWordBuilder)
    {
      this._isWordDocBuilder = isWordBuilder;
      return this._isWordDocBuilder;
    }
    #endregion INTERFACE DLL+COM


    private void tsUpError_Click(object sender, System.EventArgs e)
    {
      // Steps the breadcrumb back one level; the SelectedIndexChanged handler then trims the
      // deeper entries.
      if (cbFolder.Items.Count > 0 && cbFolder.SelectedIndex > 0)
        cbFolder.SelectedIndex = cbFolder.SelectedIndex - 1;
    }

    /// <summary>
    /// Validates the filename.
    /// </summary>
    /// <param name="filename">Filename to be validated.</param>
    /// <returns>Flag if the filename is valid.</returns>
    ///<remarks>For the time being all files are valid.</remarks> 
    private bool ValidateFilename(string filename)
    {
      return true;
    }

    protected override void Dispose(bool disposing)
    {
      if (disposing && components != null)
      {
        components.Dispose();
      }
      base.Dispose(disposing);
    }

    #region Windows Form Designer generated code
    /// <summary>
    /// Designer layout. The group names created here must match the _strGr_ constants, and
    /// txtAddDocument.MaxLength ties the text box to the name length limit.
    /// </summary>
    private void InitializeComponent()
    {
      this.components = new System.ComponentModel.Container();
      System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(DocumentSecurityForm));
      System.Windows.Forms.ListViewGroup listViewGroup1 = new System.Windows.Forms.ListViewGroup("Added", System.Windows.Forms.HorizontalAlignment.Left);
      System.Windows.Forms.ListViewGroup listViewGroup2 = new System.Windows.Forms.ListViewGroup("Assigned", System.Windows.Forms.HorizontalAlignment.Left);
      System.Windows.Forms.ListViewGroup listViewGroup3 = new System.Windows.Forms.ListViewGroup("Removed", System.Windows.Forms.HorizontalAlignment.Left);
      this.bnCancel = new System.Windows.Forms.Button();
      this.bnOK = new System.Windows.Forms.Button();
      this.grType = new System.Windows.Forms.GroupBox();
      this.bnAddText = new System.Windows.Forms.Button();
      this.bnBrowse = new System.Windows.Forms.Button();
      this.txtAddDocument = new System.Windows.Forms.TextBox();
      this.label5 = new System.Windows.Forms.Label();
      this.grDocFolder = new System.Windows.Forms.GroupBox();
      this.bnAddDocuments = new System.Windows.Forms.Button();
      this.imageList1 = new System.Windows.Forms.ImageList(this.components);
      this.label3 = new System.Windows.Forms.Label();
      this.toolStrip1 = new System.Windows.Forms.ToolStrip();
      this.tsBtnOptions = new System.Windows.Forms.ToolStripDropDownButton();
      this.tstList = new System.Windows.Forms.ToolStripMenuItem();
      this.tstDetails = new System.Windows.Forms.ToolStripMenuItem();
      this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
      this.tstAssigned = new System.Windows.Forms.ToolStripMenuItem();
      this.tsUpError = new System.Windows.Forms.ToolStripButton();
      this.lbHeader1 = new System.Windows.Forms.Label();
      this.fdBrowse = new System.Windows.Forms.OpenFileDialog();
      this.bnRemoveItems = new System.Windows.Forms.Button();
      this.lvDocs = new System.Windows.Forms.ListView();
      this.name = new System.Windows.Forms.ColumnHeader();
      this.description = new System.Windows.Forms.ColumnHeader();
      this.groupBox1 = new System.Windows.Forms.GroupBox();
      this.lblObjectsSelected = new System.Windows.Forms.Label();
      this.bnRestore = new System.Windows.Forms.Button();
      this.bnApply = new System.Windows.Forms.Button();
      this.progressBar1 = new System.Windows.Forms.ProgressBar();
      this.flowLayoutPanel1 = new System.Windows.Forms.FlowLayoutPanel();
      this.lblProgressBar = new System.Windows.Forms.Label();
      this.cbFolder = new System.Windows.Forms.ImageCombo();
      this.grType.SuspendLayout();
      this.grDocFolder.SuspendLayout();
      this.toolStrip1.SuspendLayout();
      this.groupBox1.SuspendLayout();
      this.flowLayoutPanel1.SuspendLayout();
      this.SuspendLayout();
      // 
      // bnCancel
      // 
      this.bnCancel.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
      this.bnCancel.Location = new System.Drawing.Point(619, 460);
      this.bnCancel.Name = "bnCancel";
      this.bnCancel.Size = new System.Drawing.Size(77, 24);
      this.bnCancel.TabIndex = 19;
      this.bnCancel.Text = "Cancel";
      this.bnCancel.UseVisualStyleBackColor = true;
      this.bnCancel.Click += new System.EventHandler(this.bnCancel_Click);
      // 
      // bnOK
      // 
      this.bnOK.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
      this.bnOK.Location = new System.Drawing.Point(535, 460);
      this.bnOK.Name = "bnOK";
      this.bnOK.Size = new System.Drawing.Size(77, 24);
      this.bnOK.TabIndex = 18;
      this.bnOK.Text = "OK";
      this.bnOK.UseVisualStyleBackColor = true;
      this.bnOK.Click += new System.EventHandler(this.bnOK_Click);
      // 
      // grType
      // 
      this.grType.Controls.Add(this.bnAddText);
      this.grType.Controls.Add(this.bnBrowse);
      this.grType.Controls.Add(this.txtAddDocument);
      this.grType.Controls.Add(this.label5);
      this.grType.Location = new System.Drawing.Point(3, 343);
      this.grType.Name = "grType";
      this.grType.Size = new System.Drawing.Size(413, 68);
      this.grType.TabIndex = 16;
      this.grType.TabStop = false;
      // 
      // bnAddText
      // 
      this.bnAddText.Location = new System.Drawing.Point(322, 34);
      this.bnAddText.Name = "bnAddText";
      this.bnAddText.Size = new System.Drawing.Size(85, 24);
      this.bnAddText.TabIndex = 11;
      this.bnAddText.Text = "Add  to List >>";
      this.bnAddText.UseVisualStyleBackColor = true;
      this.bnAddText.Click += new System.EventHandler(this.bnAddText_Click);
      // 
      // bnBrowse
      // 
      this.bnBrowse.Location = new System.Drawing.Point(257, 34);
      this.bnBrowse.Name = "bnBrowse";
      this.bnBrowse.Size = new System.Drawing.Size(62, 24);
      this.bnBrowse.TabIndex = 8;
      this.bnBrowse.Text = "Browse...";
      this.bnBrowse.UseVisualStyleBackColor = true;
      this.bnBrowse.Click += new System.EventHandler(this.bnBrowse_Click);
      // 
      // txtAddDocument
      // 
      this.txtAddDocument.Location = new System.Drawing.Point(6, 34);
      this.txtAddDocument.MaxLength = _intDoc_Max_Length;
      this.txtAddDocument.Multiline = true;
      this.txtAddDocument.Name = "txtAddDocument";
      this.txtAddDocument.Size = new System.Drawing.Size(246, 23);
      this.txtAddDocument.TabIndex = 10;
      this.txtAddDocument.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.txtAddDocument_KeyPress);
      // 
      // label5
      // 
      this.label5.AutoSize = true;
      this.label5.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
      this.label5.Location = new System.Drawing.Point(2, 11);
      this.label5.Name = "label5";
      this.label5.Size = new System.Drawing.Size(204, 16);
      this.label5.TabIndex = 11;
      this.label5.Text = "Type or browse document name:";
      // 
      // grDocFolder
      // 
      this.grDocFolder.Controls.Add(this.bnAddDocuments);
      this.grDocFolder.Controls.Add(this.cbFolder);
      this.grDocFolder.Controls.Add(this.label3);
      this.grDocFolder.Controls.Add(this.toolStrip1);
      this.grDocFolder.Location = new System.Drawing.Point(4, 20);
      this.grDocFolder.Name = "grDocFolder";
      this.grDocFolder.Size = new System.Drawing.Size(412, 325);
      this.grDocFolder.TabIndex = 14;
      this.grDocFolder.TabStop = false;
      // 
      // bnAddDocuments
      // 
      this.bnAddDocuments.Location = new System.Drawing.Point(320, 295);
      this.bnAddDocuments.Name = "bnAddDocuments";
      this.bnAddDocuments.Size = new System.Drawing.Size(85, 24);
      this.bnAddDocuments.TabIndex = 7;
      this.bnAddDocuments.Text = "Add to List >>";
      this.bnAddDocuments.UseVisualStyleBackColor = true;
      this.bnAddDocuments.Click += new System.EventHandler(this.bnAddDocuments_Click);
      // 
      // imageList1
      // 
      this.imageList1.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imageList1.ImageStream")));
      this.imageList1.TransparentColor = System.Drawing.Color.Transparent;
      this.imageList1.Images.SetKeyName(0, "");
      this.imageList1.Images.SetKeyName(1, "");
      this.imageList1.Images.SetKeyName(2, "ExplFolder.bmp");
      this.imageList1.Images.SetKeyName(3, "ng_document.bmp");
      this.imageList1.Images.SetKeyName(4, "disk.bmp");
      // 
      // label3
      // 
      this.label3.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
      this.label3.Location = new System.Drawing.Point(2, 21);
      this.label3.Name = "label3";
      this.label3.Size = new System.Drawing.Size(212, 19);
      this.label3.TabIndex = 9;
      this.label3.Text = "Select filenames from the folder:";
      // 
      // toolStrip1
      // 
      this.toolStrip1.AutoSize = false;
      this.toolStrip1.BackColor = System.Drawing.Color.Transparent;
      this.toolStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None;
      this.toolStrip1.Dock = System.Windows.Forms.DockStyle.None;
      this.toolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden;
      this.toolStrip1.ImageScalingSize = new System.Drawing.Size(20, 20);
      this.toolStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsBtnOptions,
            this.tsUpError});
      this.toolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow;
      this.toolStrip1.Location = new System.Drawing.Point(4, 20);
      this.toolStrip1.Name = "toolStrip1";
      this.toolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System;
      this.toolStrip1.RightToLeft = System.Windows.Forms.RightToLeft.No;
      this.toolStrip1.Size = new System.Drawing.Size(406, 25);
      this.toolStrip1.TabIndex = 32;
      this.toolStrip1.Text = "toolStrip1";
      // 
      // tsBtnOptions
      // 
      this.tsBtnOptions.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
      this.tsBtnOptions.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
      this.tsBtnOptions.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tstList,
            this.tstDetails,
            this.toolStripSeparator1,
            this.tstAssigned});
      this.tsBtnOptions.Image = ((System.Drawing.Image)(resources.GetObject("tsBtnOptions.Image")));
      this.tsBtnOptions.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
      this.tsBtnOptions.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
      this.tsBtnOptions.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.tsBtnOptions.Name = "tsBtnOptions";
      this.tsBtnOptions.RightToLeft = System.Windows.Forms.RightToLeft.No;
      this.tsBtnOptions.Size = new System.Drawing.Size(29, 22);
      this.tsBtnOptions.Text = "Options";
      this.tsBtnOptions.ToolTipText = "Views";
      // 
      // tstList
      // 
      this.tstList.CheckOnClick = true;
      this.tstList.Name = "tstList";
      this.tstList.Size = new System.Drawing.Size(220, 22);
      this.tstList.Text = "List";
      this.tstList.Click += new System.EventHandler(this.tstList_Click);
      // 
      // tstDetails
      // 
      this.tstDetails.Checked = true;
      this.tstDetails.CheckState = System.Windows.Forms.CheckState.Checked;
      this.tstDetails.Name = "tstDetails";
      this.tstDetails.Size = new System.Drawing.Size(220, 22);
      this.tstDetails.Text = "Details";
      this.tstDetails.Click += new System.EventHandler(this.tstDetails_Click);
      // 
      // toolStripSeparator1
      // 
      this.toolStripSeparator1.Name = "toolStripSeparator1";
      this.toolStripSeparator1.Size = new System.Drawing.Size(217, 6);
      // 
      // tstAssigned
      // 
      this.tstAssigned.Checked = true;
      this.tstAssigned.CheckOnClick = true;
      this.tstAssigned.CheckState = System.Windows.Forms.CheckState.Checked;
      this.tstAssigned.Name = "tstAssigned";
      this.tstAssigned.Size = new System.Drawing.Size(220, 22);
      this.tstAssigned.Text = "Hide Assigned / Added Files ";
      this.tstAssigned.Click += new System.EventHandler(this.tstAssigned_Click);
      // 
      // tsUpError
      // 
      this.tsUpError.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
      this.tsUpError.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
      this.tsUpError.Image = ((System.Drawing.Image)(resources.GetObject("tsUpError.Image")));
      this.tsUpError.ImageAlign = System.Drawing.ContentAlignment.TopCenter;
      this.tsUpError.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None;
      this.tsUpError.ImageTransparentColor = System.Drawing.Color.Magenta;
      this.tsUpError.Name = "tsUpError";
      this.tsUpError.Size = new System.Drawing.Size(23, 22);
      this.tsUpError.Text = "Up";
      this.tsUpError.ToolTipText = "Up One Level";
      this.tsUpError.Click += new System.EventHandler(this.tsUpError_Click);
      // 
      // lbHeader1
      // 
      this.lbHeader1.AutoSize = true;
      this.lbHeader1.Font = new System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
      this.lbHeader1.Location = new System.Drawing.Point(422, 9);
      this.lbHeader1.Name = "lbHeader1";
      this.lbHeader1.Size = new System.Drawing.Size(143, 16);
      this.lbHeader1.TabIndex = 12;
      this.lbHeader1.Text = "Document Security List";
      // 
      // fdBrowse
      // 
      this.fdBrowse.FileName = "openFileDialog1";
      // 
      // bnRemoveItems
      // 
      this.bnRemoveItems.Location = new System.Drawing.Point(420, 427);
      this.bnRemoveItems.Name = "bnRemoveItems";
      this.bnRemoveItems.Size = new System.Drawing.Size(175, 24);
      this.bnRemoveItems.TabIndex = 21;
      this.bnRemoveItems.Text = "Remove ";
      this.bnRemoveItems.UseVisualStyleBackColor = true;
      this.bnRemoveItems.Click += new System.EventHandler(this.bnRemoveItems_Click);
      // 
      // lvDocs
      // 
      this.lvDocs.Alignment = System.Windows.Forms.ListViewAlignment.Left;
      this.lvDocs.AllowColumnReorder = true;
      this.lvDocs.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] {
            this.name,
            this.description});
      this.lvDocs.FullRowSelect = true;
      listViewGroup1.Header = "Added";
      listViewGroup1.Name = "Added";
      listViewGroup2.Header = "Assigned";
      listViewGroup2.Name = "Assigned";
      listViewGroup3.Header = "Removed";
      listViewGroup3.Name = "Removed";
      this.lvDocs.Groups.AddRange(new System.Windows.Forms.ListViewGroup[] {
            listViewGroup1,
            listViewGroup2,
            listViewGroup3});
      this.lvDocs.HideSelection = false;
      this.lvDocs.Location = new System.Drawing.Point(422, 29);
      this.lvDocs.Name = "lvDocs";
      this.lvDocs.ShowGroups = false;
      this.lvDocs.Size = new System.Drawing.Size(355, 382);
      this.lvDocs.TabIndex = 24;
      this.lvDocs.UseCompatibleStateImageBehavior = false;
      this.lvDocs.View = System.Windows.Forms.View.Details;
      this.lvDocs.VirtualListSize = 5;
      this.lvDocs.DoubleClick += new System.EventHandler(this.lvDocs_DoubleClick);
      this.lvDocs.SelectedIndexChanged += new System.EventHandler(this.lvDocs_SelectedIndexChanged);
      this.lvDocs.ColumnClick += new System.Windows.Forms.ColumnClickEventHandler(this.lvDocs_ColumnClick);
      // 
      // name
      // 
      this.name.Text = " Document Names";
      this.name.Width = 230;
      // 
      // description
      // 
      this.description.Text = "Status";
      this.description.Width = 100;
      // 
      // groupBox1
      // 
      this.groupBox1.Controls.Add(this.bnRemoveItems);
      this.groupBox1.Controls.Add(this.lblObjectsSelected);
      this.groupBox1.Controls.Add(this.bnRestore);
      this.groupBox1.Controls.Add(this.lbHeader1);
      this.groupBox1.Controls.Add(this.lvDocs);
      this.groupBox1.Controls.Add(this.grDocFolder);
      this.groupBox1.Controls.Add(this.grType);
      this.groupBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup;
      this.groupBox1.ForeColor = System.Drawing.Color.Black;
      this.groupBox1.Location = new System.Drawing.Point(3, 0);
      this.groupBox1.Name = "groupBox1";
      this.groupBox1.Size = new System.Drawing.Size(781, 454);
      this.groupBox1.TabIndex = 22;
      this.groupBox1.TabStop = false;
      // 
      // lblObjectsSelected
      // 
      this.lblObjectsSelected.AutoSize = true;
      this.lblObjectsSelected.Location = new System.Drawing.Point(420, 412);
      this.lblObjectsSelected.Name = "lblObjectsSelected";
      this.lblObjectsSelected.Size = new System.Drawing.Size(93, 13);
      this.lblObjectsSelected.TabIndex = 30;
      this.lblObjectsSelected.Text = "0 objects selected";
      // 
      // bnRestore
      // 
      this.bnRestore.Location = new System.Drawing.Point(602, 427);
      this.bnRestore.Name = "bnRestore";
      this.bnRestore.Size = new System.Drawing.Size(175, 24);
      this.bnRestore.TabIndex = 28;
      this.bnRestore.Text = "Restore";
      this.bnRestore.UseVisualStyleBackColor = true;
      this.bnRestore.Click += new System.EventHandler(this.bnRestore_Click);
      // 
      // bnApply
      // 
      this.bnApply.Enabled = false;
      this.bnApply.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((System.Byte)(204)));
      this.bnApply.Location = new System.Drawing.Point(703, 460);
      this.bnApply.Name = "bnApply";
      this.bnApply.Size = new System.Drawing.Size(77, 24);
      this.bnApply.TabIndex = 23;
      this.bnApply.Text = "Apply";
      this.bnApply.UseVisualStyleBackColor = true;
      this.bnApply.Click += new System.EventHandler(this.bnApply_Click);
      // 
      // progressBar1
      // 
      this.progressBar1.Location = new System.Drawing.Point(9, 3);
      this.progressBar1.Name = "progressBar1";
      this.progressBar1.Size = new System.Drawing.Size(107, 12);
      this.progressBar1.TabIndex = 29;
      this.progressBar1.Visible = false;
      // 
      // flowLayoutPanel1
      // 
      this.flowLayoutPanel1.Controls.Add(this.lblProgressBar);
      this.flowLayoutPanel1.Controls.Add(this.progressBar1);
      this.flowLayoutPanel1.Location = new System.Drawing.Point(3, 467);
      this.flowLayoutPanel1.Name = "flowLayoutPanel1";
      this.flowLayoutPanel1.Size = new System.Drawing.Size(488, 17);
      this.flowLayoutPanel1.TabIndex = 30;
      // 
      // lblProgressBar
      // 
      this.lblProgressBar.AutoSize = true;
      this.lblProgressBar.Location = new System.Drawing.Point(3, 0);
      this.lblProgressBar.Name = "lblProgressBar";
      this.lblProgressBar.Size = new System.Drawing.Size(0, 13);
      this.lblProgressBar.TabIndex = 31;
      // 
      // cbFolder
      // 
      this.cbFolder.ChildFolderShift = 10;
      this.cbFolder.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed;
      this.cbFolder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
      this.cbFolder.DropDownWidth = 220;
      this.cbFolder.FormattingEnabled = true;
      this.cbFolder.ImageList = this.imageList1;
      this.cbFolder.Location = new System.Drawing.Point(197, 20);
      this.cbFolder.Name = "cbFolder";
      this.cbFolder.Size = new System.Drawing.Size(159, 21);
      this.cbFolder.TabIndex = 22;
      this.cbFolder.SelectedIndexChanged += new System.EventHandler(this.cbFolder_SelectedIndexChanged);
      // 
      // DocumentSecurityForm
      // 
      this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
      this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
      this.AutoScroll = true;
      this.ClientSize = new System.Drawing.Size(787, 488);
      this.Controls.Add(this.flowLayoutPanel1);
      this.Controls.Add(this.bnApply);
      this.Controls.Add(this.groupBox1);
      this.Controls.Add(this.bnCancel);
      this.Controls.Add(this.bnOK);
      this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
      this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
      this.MaximizeBox = false;
      this.Name = "DocumentSecurityForm";
      this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
      this.Text = "Manage Document Security";
      this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.DocumentSecurityForm_FormClosing);
      this.Load += new System.EventHandler(this.DocumentSecurityForm_Load);
      this.grType.ResumeLayout(false);
      this.grType.PerformLayout();
      this.grDocFolder.ResumeLayout(false);
      this.toolStrip1.ResumeLayout(false);
      this.toolStrip1.PerformLayout();
      this.groupBox1.ResumeLayout(false);
      this.groupBox1.PerformLayout();
      this.flowLayoutPanel1.ResumeLayout(false);
      this.flowLayoutPanel1.PerformLayout();
      this.ResumeLayout(false);
    }
    #endregion
  }
}
