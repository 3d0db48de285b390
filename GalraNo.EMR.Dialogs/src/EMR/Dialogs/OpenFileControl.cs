/*
 * Shows .ngn documents in two list views. lvFiles lists every document with a Status column and a
 * group: Assigned, Added or Default. lvFilesNoStatus lists only documents that have no status.
 * Items come either from a disk folder or from the folder and document DataTables, and the
 * Mark/Unmark/ChangeStatus methods then move a document between the two views by its lower-case
 * name, keeping _alFiles and _alFilesNostatus in step with the views. Both views share one
 * ListViewColumnSorter, which is created in the Load handler, so no sort may run before Load.
 * Selection changes, visibility changes and double-clicks refresh the "N objects selected" label,
 * and double-clicks also raise OnOpenFileDoubleClick.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using System.Collections;
using System.IO;
using GalraNo.Dialogs;

namespace GalraNo.EMR.Dialogs {
    public partial class OpenFileControl : UserControl {
        #region Properties

        /// <summary>
        /// Column names read from rows of _dtDBFolderNames and _dtDBFileNames; document rows also
        /// take their date from the _dbrowFolderTime column.
        /// </summary>
        internal const string _dbrowFolderName = "folder_name";
        internal const string _dbrowFolderTime = "modify_timestamp";
        internal const string _dbrowFolderParentid = "folder_parent_id";
        internal const string _dbrowFolderId = "folder_id";
        internal const string _dbrowDocName = "document_name";

        /// <summary>
        /// Builds the search pattern "*.ngn" in PopulateListViewNGN and is the suffix cut off each
        /// file name there.
        /// </summary>
        string _fileExtension = ".ngn";
        /// <summary>
        /// Lower-case names of every document item put in lvFiles; the Mark/Unmark methods act only
        /// on names found here. PopulateListViewFromDB replaces the list, while PopulateListViewNGN
        /// appends to it.
        /// </summary>
        ArrayList _alFiles = new ArrayList();
        /// <summary>
        /// Lower-case names of the documents currently shown in lvFilesNoStatus; UnmarkAssigned
        /// checks it so it never adds a second copy of a name.
        /// </summary>
        ArrayList _alFilesNostatus = new ArrayList();

        /// <summary>
        /// Maps each folder ListViewItem to its folder_id string. Keys are item instances, so each
        /// view needs its own table because each view holds its own item objects.
        /// </summary>
        internal Hashtable _hashFolderIDNoStatus = new Hashtable();
        internal Hashtable _hashFolderIDStatus = new Hashtable();

        /// <summary>
        /// True while VisibleChanged recounts the selection, so that both SelectedIndexChanged
        /// handlers leave the label alone.
        /// </summary>
        internal bool isAdjustSelectItems = false;
        private ListViewColumnSorter _lvwColumnSorter;

        internal delegate void DelDoubleClick(ListView lv);

        /// <summary>
        /// Raised with the double-clicked ListView. It is invoked without a null check, so a
        /// handler must be attached before the user can double-click.
        /// </summary>
        internal event DelDoubleClick OnOpenFileDoubleClick;

        const string _strEMR_Security = "Assigned";
        const string _strEMR_Security_Added = "Added";

        /// <summary>
        /// Group keys; they must equal the group Names set in InitializeComponent, because
        /// lvFiles.Groups[key] looks groups up by name and yields null for an unknown key.
        /// </summary>
        const string _strGr_Assigned = "Assigned";
        const string _strGr_Added = "Added";
        const string _strGr_Default = "Default";

        /// <summary>
        /// Appended to a selection count, so 3 selected items give "3 objects selected".
        /// </summary>
        const string _strDocuments_Selected = " objects selected";

        /// <summary>
        /// Set by the second constructor; either table may be null, and PopulateListViewFromDB then
        /// skips that table's part.
        /// </summary>
        internal DataTable _dtDBFileNames;
        internal DataTable _dtDBFolderNames;
        #endregion




        #region Constructors

        /// <summary>
        /// With this constructor both tables stay null, so PopulateListViewFromDB shows nothing
        /// until they are set.
        /// </summary>
        public OpenFileControl()
            : base() {
            InitializeComponent();
        }

        public OpenFileControl(DataTable dtDBFileNames, DataTable dtDBFolderNames)
            : this() {
            _dtDBFolderNames = dtDBFolderNames;
            _dtDBFileNames = dtDBFileNames;
        }

        #endregion


        #region Methods

        /// <summary>
        /// Doubles single quotes so a value can sit inside a quoted DataTable.Select literal;
        /// O'Neil becomes O''Neil. A null stays null and concatenates as an empty string, giving
        /// the filter folder_id=''.
        /// </summary>
        private static string EscapeFilterValue(string value) {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// Lists the top-level *.ngn files of folderPath. A file whose lower-case, extension-free
        /// name equals an entry of docNames goes to the Assigned group. Every other file goes to
        /// Default and also gets a copy in lvFilesNoStatus. The comparison is exact, so docNames
        /// must already be lower-case. Neither view is cleared first.
        /// </summary>
        public void PopulateListViewNGN(string folderPath, string[] docNames) {

            String[] docs = Directory.GetFiles(folderPath, "*" + _fileExtension, SearchOption.TopDirectoryOnly);
            int i = 0;
            ArrayList _alFilesVisible = new ArrayList();

            lvFiles.BeginUpdate();
            lvFilesNoStatus.BeginUpdate();

            if (docs != null && docs.Length > 0) {

                ListViewItem[] lvItems = new ListViewItem[docs.Length];
                for (i = 0; i < docs.Length; i++) {
                    FileInfo info = new FileInfo(docs[i]);

                    string lvItemText = info.Name;
                    // Cuts the name at the last occurrence of its extension, then trims; "Visit
                    // Note .ngn" gives "Visit Note", and its key becomes "visit note".
                    lvItemText = lvItemText.Substring(0, lvItemText.LastIndexOf(info.Extension)).Trim();

                    string nameInLowCase = lvItemText.ToLower();
                    string lastTimeOfWrite = info.LastWriteTime.ToString();

                    lvItems[i] = new ListViewItem(lvItemText);
                    // Document items use image index 3 and folder items use 2.
                    lvItems[i].ImageIndex = 3;
                    // The lower-case key set here is what lvFiles.Items[key] and
                    // lvFilesNoStatus.Items[key] match in the Mark/Unmark methods.
                    lvItems[i].Name = nameInLowCase;
                    lvItems[i].SubItems.Add(lastTimeOfWrite);

                    _alFiles.Add(nameInLowCase);

                    bool isExistsInVisit = false;

                    // A match adds the status as the third subitem, index securityStatus, after
                    // name and date.
                    for (int j = 0; j < docNames.Length; j++) {
                        if (nameInLowCase == docNames[j]) {
                            lvItems[i].SubItems.Add(_strGr_Assigned);
                            lvItems[i].Group = lvFiles.Groups[_strGr_Assigned];
                            isExistsInVisit = true;
                            break;
                        }
                    }

                    if (!isExistsInVisit) {
                        lvItems[i].SubItems.Add(String.Empty);
                        lvItems[i].Group = lvFiles.Groups[_strGr_Default];

                        // A separate item is built because one ListViewItem cannot belong to two
                        // ListViews at once; this copy has no status subitem, matching the two
                        // columns of lvFilesNoStatus.
                        ListViewItem insertedLvItem = new ListViewItem(lvItemText);
                        insertedLvItem.ImageIndex = 3;
                        insertedLvItem.Name = nameInLowCase;
                        insertedLvItem.SubItems.Add(lastTimeOfWrite);
                        _alFilesVisible.Add(insertedLvItem);
                        _alFilesNostatus.Add(nameInLowCase);
                    }
                }

                if (_alFilesVisible.Count > 0) {
                    // Copies the ArrayList into a typed array for AddRange; each AddRange runs
                    // between BeginUpdate and EndUpdate, so each view repaints once.
                    ListViewItem[] visLvItems = new ListViewItem[_alFilesVisible.Count];
                    for (int j = 0; j < _alFilesVisible.Count; j++) {
                        visLvItems[j] = (ListViewItem)_alFilesVisible[j];
                    }
                    lvFilesNoStatus.Items.AddRange(visLvItems);
                }

                lvFiles.Items.AddRange(lvItems);
            }
            lvFiles.EndUpdate();
            lvFilesNoStatus.EndUpdate();
        }

        /// <summary>
        /// Fills both views from the tables for one folderId, with child folders first and
        /// documents after. A document whose name is in both docNames and docNamesDB becomes
        /// Assigned. One in docNames only becomes Added. One in neither list becomes Default and
        /// also appears in lvFilesNoStatus. Both name lists are compared exactly against lower-case
        /// names.
        /// </summary>
        public void PopulateListViewFromDB(string folderId, ArrayList docNames, string[] docNamesDB) {

            lvFiles.BeginUpdate();
            lvFilesNoStatus.BeginUpdate();
            // Everything is reset here, so each call replaces the previous folder's contents
            // instead of adding to them.
            lvFiles.Items.Clear();
            lvFilesNoStatus.Items.Clear();

            _hashFolderIDNoStatus = new Hashtable();
            _hashFolderIDStatus = new Hashtable();
            _alFiles = new ArrayList();
            _alFilesNostatus = new ArrayList();

            if (_dtDBFolderNames != null) {
                // Child folders are the rows whose parent id equals folderId.
                DataRow[] arrRows = _dtDBFolderNames.Select("folder_parent_id='" + EscapeFilterValue(folderId) + "'");
                if (arrRows != null && arrRows.Length > 0) {
                    ListViewItem[] itemsFolders = new ListViewItem[arrRows.Length];
                    ListViewItem[] itemsFoldersNoStatus = new ListViewItem[arrRows.Length];
                    for (int i = 0; i < arrRows.Length; i++) {
                        // Folder items get no Name key and are not added to _alFiles, so the
                        // Mark/Unmark methods never match them. The lvFiles copy gets an empty
                        // third subitem to fill the Status column.
                        ListViewItem item = new ListViewItem(arrRows[i][_dbrowFolderName].ToString());
                        item.ImageIndex = 2;
                        item.SubItems.Add(arrRows[i][_dbrowFolderTime].ToString());
                        item.SubItems.Add(String.Empty);
                        itemsFolders[i] = item;
                        // Hashtable.Add throws if the same key is added twice, but each key here
                        // is a newly created item.
                        _hashFolderIDStatus.Add(item, arrRows[i][_dbrowFolderId].ToString());

                        ListViewItem itemN = new ListViewItem(arrRows[i][_dbrowFolderName].ToString());
                        itemN.ImageIndex = 2;
                        itemN.SubItems.Add(arrRows[i][_dbrowFolderTime].ToString());
                        itemsFoldersNoStatus[i] = itemN;
                        _hashFolderIDNoStatus.Add(itemN, arrRows[i][_dbrowFolderId].ToString());
                    }
                    lvFilesNoStatus.Items.AddRange(itemsFoldersNoStatus);
                    lvFiles.Items.AddRange(itemsFolders);
                }
            }
            ArrayList _alFilesVisible = new ArrayList();
            if (_dtDBFileNames != null && _dtDBFileNames.Rows.Count > 0) {
                // The document query matches folder_id exactly; the trailing space lies outside
                // the quoted value and does not change the match.
                DataRow[] arrRows = _dtDBFileNames.Select("folder_id='" + EscapeFilterValue(folderId) + "' ");
                if (arrRows != null && arrRows.Length > 0) {
                    ListViewItem[] items = new ListViewItem[arrRows.Length];
                    for (int i = 0; i < arrRows.Length; i++) {
                        string itemName = arrRows[i][_dbrowDocName].ToString();
                        string nameInLowCase = itemName.ToLower();
                        string daetime = arrRows[i][_dbrowFolderTime].ToString();

                        items[i] = new ListViewItem(itemName);
                        items[i].ImageIndex = 3;
                        items[i].Name = nameInLowCase;
                        items[i].SubItems.Add(daetime);
                        _alFiles.Add(nameInLowCase);

                        bool isExistsInVisit = false;

                        // ArrayList.Contains uses Equals, so this is a case-sensitive match
                        // against the lower-case name.
                        if (docNames.Contains(nameInLowCase)) {
                            isExistsInVisit = true;
                            bool isExistsInVisitDB = false;
                            for (int j = 0; j < docNamesDB.Length; j++) {
                                if (nameInLowCase == docNamesDB[j]) {
                                    isExistsInVisitDB = true;
                                    break;
                                }
                            }
                            // Names in both lists count as already stored and are Assigned; names
                            // in docNames only are Added.
                            if (isExistsInVisitDB) {
                                items[i].SubItems.Add(_strGr_Assigned);
                                items[i].Group = lvFiles.Groups[_strGr_Assigned];
                            }
                            else {
                                items[i].SubItems.Add(_strGr_Added);
                                items[i].Group = lvFiles.Groups[_strGr_Added];
                            }
                        }

                        if (!isExistsInVisit) {
                            // Default documents get an empty status subitem, so every document
                            // item in lvFiles has three subitems.
                            items[i].SubItems.Add(String.Empty);
                            items[i].Group = lvFiles.Groups[_strGr_Default];

                            ListViewItem ins = new ListViewItem(itemName);
                            ins.ImageIndex = 3;
                            ins.Name = nameInLowCase;
                            ins.SubItems.Add(daetime);
                            _alFilesVisible.Add(ins);
                            _alFilesNostatus.Add(nameInLowCase);
                        }
                    }
                    if (_alFilesVisible.Count > 0) {
                        ListViewItem[] visItems = new ListViewItem[_alFilesVisible.Count];
                        for (int j = 0; j < _alFilesVisible.Count; j++) {
                            visItems[j] = (ListViewItem)_alFilesVisible[j];
                        }
                        lvFilesNoStatus.Items.AddRange(visItems);
                    }
                    lvFiles.Items.AddRange(items);
                }
            }


            lvFiles.EndUpdate();
            lvFilesNoStatus.EndUpdate();
        }


        /// <summary>
        /// Sorts lvFiles by name and then by status, both ascending, and sorts lvFilesNoStatus by
        /// name. It uses the sorter made in OpenFileControl_Load, so it must run after the control
        /// has loaded. SortColumn is left on status, so a following click on the Status header
        /// reverses the order to descending.
        /// </summary>
        internal void SortDefault() {
            if (lvFiles != null) {
                _lvwColumnSorter.SortColumn = (int)_listViewColumns.name; // Sort by name files
                _lvwColumnSorter.Order = SortOrder.Ascending;
                lvFiles.Sort();
                _lvwColumnSorter.SortColumn = (int)_listViewColumns.securityStatus;// Sort by security status
                _lvwColumnSorter.Order = SortOrder.Ascending;
                lvFiles.Sort();
            }
            if (lvFilesNoStatus != null) {
                _lvwColumnSorter.SortColumn = (int)_listViewColumns.name; // Sort by name files
                _lvwColumnSorter.Order = SortOrder.Ascending;
                lvFilesNoStatus.Sort();
            }

        }

        /// <summary>
        /// Ignores null and names not in _alFiles. Otherwise it sets the item's status to Added,
        /// moves it to the Added group, and takes it out of lvFilesNoStatus and _alFilesNostatus.
        /// </summary>
        internal void MarkAdded(string filename) { //DRAG-DROP
            if (filename != null) {
                String temp = filename.ToLower();
                if (_alFiles.Contains(temp)) { // Add item sto Visit
                    lvFiles.Items[temp].SubItems[(int)_listViewColumns.securityStatus].Text = _strGr_Added;
                    lvFiles.Items[temp].Group = lvFiles.Groups[_strGr_Added];
                    lvFilesNoStatus.Items.Remove(lvFilesNoStatus.Items[temp]);
                    _alFilesNostatus.Remove(temp);
                }
            }
        }

        /// <summary>
        /// Does the same as the single-name overload for each element; the array itself must not be
        /// null.
        /// </summary>
        internal void MarkAdded(string[] filenames) { //DRAG-DROP
            for (int i = 0; i < filenames.Length; i++) {
                if (filenames[i] != null) {
                    String temp = filenames[i].ToLower();
                    if (_alFiles.Contains(temp)) { // Add item to Visit
                        ListViewItem item = lvFiles.Items[temp];
                        item.SubItems[(int)_listViewColumns.securityStatus].Text = _strGr_Added;
                        item.Group = lvFiles.Groups[_strGr_Added];
                        lvFilesNoStatus.Items.Remove(lvFilesNoStatus.Items[temp]);
                        _alFilesNostatus.Remove(temp);
                    }
                }
            }
        }

        /// <summary>
        /// Works like MarkAdded but sets the status and group to Assigned.
        /// </summary>
        internal void MarkAssigned(string filename) { //SAVE
            if (filename != null) {
                String temp = filename.ToLower();
                if (_alFiles.Contains(temp)) { // Add item to Visit
                    ListViewItem item = lvFiles.Items[temp];
                    item.SubItems[(int)_listViewColumns.securityStatus].Text = _strGr_Assigned;
                    item.Group = lvFiles.Groups[_strGr_Assigned];
                    lvFilesNoStatus.Items.Remove(lvFilesNoStatus.Items[temp]);
                    _alFilesNostatus.Remove(temp);
                }
            }
        }

        /// <summary>
        /// Works like the single-name MarkAssigned for each non-null element.
        /// </summary>
        internal void MarkAssigned(string[] filenames) { //SAVE
            for (int i = 0; i < filenames.Length; i++) {
                String temp = filenames[i];
                if (temp != null) {
                    string itemNameInLowCase = temp.ToLower();
                    if (_alFiles.Contains(itemNameInLowCase)) {// Add item to Visit
                        ListViewItem item = lvFiles.Items[itemNameInLowCase];
                        item.SubItems[(int)_listViewColumns.securityStatus].Text = _strGr_Assigned;
                        item.Group = lvFiles.Groups[_strGr_Assigned];
                        lvFilesNoStatus.Items.Remove(lvFilesNoStatus.Items[itemNameInLowCase]);
                        _alFilesNostatus.Remove(itemNameInLowCase);
                    }
                }
            }
        }

        /// <summary>
        /// Returns a known document to the Default group with an empty status. If it is not already
        /// in lvFilesNoStatus, the method rebuilds a no-status copy from the lvFiles item's text
        /// and date and records its name.
        /// </summary>
        internal void UnmarkAssigned(string filename) { //DELETE
            if (filename != null) {
                string itemNameInLowCase = filename.ToLower();
                if (_alFiles.Contains(itemNameInLowCase)) {
                    ListViewItem item = lvFiles.Items[itemNameInLowCase];
                    item.SubItems[(int)_listViewColumns.securityStatus].Text = String.Empty;
                    item.Group = lvFiles.Groups[_strGr_Default];
                    if (!_alFilesNostatus.Contains(itemNameInLowCase)) {
                        ListViewItem itemNoStatus = new ListViewItem();
                        itemNoStatus.ImageIndex = 3;
                        itemNoStatus.Text = lvFiles.Items[itemNameInLowCase].Text;
                        itemNoStatus.Name = itemNameInLowCase;
                        // Reads the date from subitem index 1, which holds the date whatever order
                        // the columns are displayed in.
                        itemNoStatus.SubItems.Add(lvFiles.Items[itemNameInLowCase].SubItems[((int)_listViewColumns.date)].Text);
                        lvFilesNoStatus.Items.Add(itemNoStatus);
                        _alFilesNostatus.Add(itemNameInLowCase);
                    }
                }
            }
        }

        internal void UnmarkAssigned(string[] filenames) { //DELETE
            for (int i = 0; i < filenames.Length; i++) {
                if (filenames[i] != null) {
                    string itemNameInLowCase = filenames[i].ToLower();
                    if (_alFiles.Contains(itemNameInLowCase)) {
                        ListViewItem item = lvFiles.Items[itemNameInLowCase];
                        item.SubItems[(int)_listViewColumns.securityStatus].Text = String.Empty;
                        item.Group = lvFiles.Groups[_strGr_Default];
                        if (!_alFilesNostatus.Contains(itemNameInLowCase)) {
                            ListViewItem itemNoStatus = new ListViewItem();
                            itemNoStatus.ImageIndex = 3;
                            itemNoStatus.Text = lvFiles.Items[itemNameInLowCase].Text;
                            itemNoStatus.Name = itemNameInLowCase;
                            itemNoStatus.SubItems.Add(lvFiles.Items[itemNameInLowCase].SubItems[((int)_listViewColumns.date)].Text);
                            lvFilesNoStatus.Items.Add(itemNoStatus);
                            _alFilesNostatus.Add(itemNameInLowCase);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Marks each name Assigned like MarkAssigned, but the names are neither lower-cased nor
        /// null-checked, so only already lower-case names match an item key.
        /// </summary>
        internal void ChangeStatus(string[] names) { //SAVE AS
            for (int i = 0; i < names.Length; i++) {
                if (_alFiles.Contains(names[i])) {// Add item to Visit
                    ListViewItem item = lvFiles.Items[names[i]];
                    item.SubItems[(int)_listViewColumns.securityStatus].Text = _strGr_Assigned;
                    item.Group = lvFiles.Groups[_strGr_Assigned];
                    lvFilesNoStatus.Items.Remove(lvFilesNoStatus.Items[names[i]]);
                    _alFilesNostatus.Remove(names[i]);
                }
            }
        }


        #endregion

        #region EventHandlers

        /// <summary>
        /// Subitem indexes in lvFiles. They follow the order of the Columns collection, not the
        /// on-screen order, where DisplayIndex shows Status before Date Modified.
        /// </summary>
        internal enum _listViewColumns {
            name = 0,
            date = 1,
            securityStatus = 2
        };

        /// <summary>
        /// Skipped while isAdjustSelectItems is set, so a visibility switch does not overwrite the
        /// recount.
        /// </summary>
        internal void lvFilesNoStatus_SelectedIndexChanged(object sender, EventArgs e) {
            if (!isAdjustSelectItems) {
                lblCountObjects.Text = lvFilesNoStatus.SelectedItems.Count + _strDocuments_Selected;
            }
        }

        internal void lvFiles_SelectedIndexChanged(object sender, EventArgs e) {
            if (!isAdjustSelectItems) {
                lblCountObjects.Text = lvFiles.SelectedItems.Count + _strDocuments_Selected;
            }
        }

        /// <summary>
        /// Handles header clicks for both views. A click on column 1 switches the sorter to date
        /// comparison. A second click on the same column flips the order, so clicking Date twice
        /// gives ascending and then descending; a click on another column starts at ascending.
        /// </summary>
        private void lvFiles_ColumnClick(object sender, ColumnClickEventArgs e) {
            if (e.Column == (int)_listViewColumns.date) {
                _lvwColumnSorter.IsDate = true;
            }
            else {
                _lvwColumnSorter.IsDate = false;
            }

            // Determine if clicked column is already the column that is being sorted.
            if (e.Column == _lvwColumnSorter.SortColumn) {
                // Reverse the current sort direction for this column.
                if (_lvwColumnSorter.Order == SortOrder.Ascending) {
                    _lvwColumnSorter.Order = SortOrder.Descending;
                }
                else {
                    _lvwColumnSorter.Order = SortOrder.Ascending;
                }
            }
            else {
                // Set the column number that is to be sorted; default to ascending.
                _lvwColumnSorter.SortColumn = e.Column;
                _lvwColumnSorter.Order = SortOrder.Ascending;
            }

            // Perform the sort with these new sort options.

            lvFiles.Sort();
            // lvFilesNoStatus has only name and date columns, so it is re-sorted only for columns
            // 0 and 1.
            if (e.Column <= (int)_listViewColumns.date) {
                lvFilesNoStatus.Sort();
            }
        }

        private void OpenFileControl_Load(object sender, EventArgs e) {
            // The single sorter is shared, so a column choice made in either view applies to both.
            _lvwColumnSorter = new ListViewColumnSorter();
            // Assign the sorter to the ListView.
            lvFiles.ListViewItemSorter = _lvwColumnSorter;
            lvFilesNoStatus.ListViewItemSorter = _lvwColumnSorter;
        }

        /// <summary>
        /// Sets the label from the selected-item count of lvVisible.
        /// </summary>
        private void AdjustSelectedItems(ListView lvVisible, ArrayList alVisible, ListView lvInvisible, ArrayList alInvisible) {
            lblCountObjects.Text = lvVisible.SelectedItems.Count + _strDocuments_Selected;
        }

        /// <summary>
        /// Handles both views. When either one becomes visible, the label is recounted from it,
        /// with the flag set so the SelectedIndexChanged handlers do not also write the label.
        /// Becoming hidden changes nothing.
        /// </summary>
        private void lvFilesNoStatus_VisibleChanged(object sender, EventArgs e) {
            if (sender is ListView && ((ListView)sender).Visible) {
                isAdjustSelectItems = true;
                if (sender == lvFiles) {
                    AdjustSelectedItems(lvFiles, _alFiles, lvFilesNoStatus, _alFilesNostatus);
                }
                else {
                    AdjustSelectedItems(lvFilesNoStatus, _alFilesNostatus, lvFiles, _alFiles);
                }
                isAdjustSelectItems = false;
            }
        }

        private void lvFilesNoStatus_ItemSelectionChanged(object sender, ListViewItemSelectionChangedEventArgs e) {
        }

        /// <summary>
        /// Raises OnOpenFileDoubleClick for the clicked view and, after the handlers return, sets
        /// the label from the count of whichever view is visible.
        /// </summary>
        private void lvFilesNoStatus_DoubleClick(object sender, EventArgs e) {
            if (sender is ListView) {
                ListView lv = (ListView)sender;
                OnOpenFileDoubleClick.Invoke(lv);

                if (lvFiles.Visible) {
                    lblCountObjects.Text = lvFiles.SelectedItems.Count + _strDocuments_Selected;
                }
                else {
                    lblCountObjects.Text = lvFilesNoStatus.SelectedItems.Count + _strDocuments_Selected;
                }
            }
        }

        #endregion
    }
}
