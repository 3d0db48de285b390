/*
 * Shows log files in a grid. Each file is read whole and wrapped in a root element so its sibling
 * event elements parse as XML. Each event becomes a FileData row in logDataList, which is bound to
 * the grid. The static fileMetaDataList keeps one entry per loaded file, so refresh and remove can
 * find that file's rows by full path, with deleteFlag and refreshFlag choosing which rows are
 * dropped or reloaded. Before clearing or rebinding, the grid layout (filters, sort) is saved to a
 * temp file and loaded back afterwards. Visible rows can be exported to Excel, CSV or fixed-width
 * text, and singleFileMode hides the file-name column and the multi-file buttons.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Drawing;
using System.Xml;
using System.Xml.Linq;
using System.IO;
using System.Windows.Forms;
using GalraNo.iFX.Utilities.LogViewer.Common;
using Microsoft.Win32;
using GalraNo.Core.Cryptography;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.Misc;
using Infragistics.Excel;
using Infragistics.Win;

namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    public partial class NGLogViewerBase : UserControl
    {
        /// <summary>
        /// Static, so every instance of this control in the process shares one list of loaded
        /// files. clearGrid empties the list, so clearing one viewer also empties what every other
        /// instance sees. createFileMetaDataListEntry adds entries here, and resetGrid removes the
        /// ones whose deleteFlag is set.
        /// </summary>
        internal static List<fileMetaData> fileMetaDataList = new List<fileMetaData>();
        /// <summary>
        /// Path last passed to grabFile. getFileFromDialog takes its extension for the dialog
        /// filter, and tsBtn_LoadNewLog_Click falls back to its directory. Before the first load it
        /// is null, so Path.GetExtension gives null and the filter becomes "Log files (*)|*".
        /// </summary>
        private String _logFileName;

        //Ulv specific values
        private String ArchiveFolderName;
        /// <summary>
        /// Assigned to each new fileMetaData as fileIDX and then incremented. clearGrid does not
        /// reset it, so indices keep rising across clears.
        /// </summary>
        private int fileIndex { get; set; } = 0;

        //non ulv specific values.
        public string cellText;
        private int excelVersion = 0;
        private bool gridFilled = false;
        /// <summary>
        /// When true, fillGrid appends the new file's rows instead of clearing the grid first.
        /// Callers set it just around a load and set it back to false afterwards.
        /// </summary>
        private bool isArchiveData = false;
        /// <summary>
        /// Set once in the constructor from checkExcelVersion. Only when it is true do fillGrid and
        /// setMenuButtonState enable the Excel export button.
        /// </summary>
        private bool clientHasExcel = false;
        /// <summary>
        /// True only while tsBtn_LoadNewLog_Click runs getFileFromDialog, so a file picked that way
        /// replaces the grid contents while keeping the layout.
        /// </summary>
        private bool isFromNewFile = false;
        /// <summary>
        /// Temp-folder path of a one-shot layout snapshot. saveGridState overwrites it, and
        /// restoreGridState loads it and then deletes it.
        /// </summary>
        private string tempLogStateFile;
        /// <summary>
        /// Starting folder for the dialogs that save and load a user's grid layout.
        /// </summary>
        private string userMyDocumentsPath;
        /// <summary>
        /// Starting folder of the open dialog. tsBtn_LoadNewLog_Click works it out only when it
        /// does not name an existing directory.
        /// </summary>
        private string ArchivePath;
        private string NGLogReaderTitle;
        private bool testit = false;
        /// <summary>
        /// Set by Ulv_loadExternalFile. When true, the file-name column (band column 2) and the
        /// add/remove buttons are hidden, and exports leave out the file-name field.
        /// </summary>
        private bool singleFileMode = false;


        /// <summary>
        /// Chooses the filter, title and default file name that saveFileDialog gives a save dialog.
        /// </summary>
        private enum fileDialogType
        {
            TXT,
            CSV,
            XLS,
            XLSX,
            XML
        }



        /// <summary>
        /// Lets the host set the open dialog's starting folder. If the value is not an existing
        /// directory, tsBtn_LoadNewLog_Click replaces it with a derived one.
        /// </summary>
        public string Ulv_ArchivePath
        {
            get { return ArchivePath; }
            set { ArchivePath = value; }
        }
        /// <summary>
        /// Subfolder appended to a derived ArchivePath, and kept only if that folder exists.
        /// saveFileDialog also uses it as the save dialog's InitialDirectory.
        /// </summary>
        public string Ulv_ArchiveFolderName
        {
            get { return ArchiveFolderName; }
            set { ArchiveFolderName = value; }
        }

        //ulv additional stuff
        internal static bool deleteFiles { get; set; } = false;

        /// <summary>
        /// While true, fillGrid adds no metadata entry and removeFilesFromGrid skips its own reset.
        /// tsBtn_Refresh_Click sets it because it reuses the existing entries and resets the grid
        /// once at the end.
        /// </summary>
        internal static bool refreshFiles { get; set; } = false;

        /// <summary>
        /// The one list bound as the grid's DataSource, holding the rows of every loaded file. Each
        /// fillGrid call appends one file's rows as a block, which removeFilesFromGrid relies on
        /// when it deletes from the first match to the last.
        /// </summary>
        private List<FileData> logDataList = new List<FileData>();
        /// <summary>
        /// Column captions copied from the designer on the first fillGrid, then reapplied by column
        /// index after every rebind.
        /// </summary>
        private List<string> colHeadingCaption = new List<string>();

        /// <summary>
        /// Makes saveColumnHeadings run only once, on the first fillGrid, before any rebind.
        /// </summary>
        private bool headingsAreNotSet = true;



        /// <summary>
        /// File name only; the constructor joins it with the user's temp folder.
        /// </summary>
        private string cacheLogFileName = "logviewergridcache.xml";

        /// <summary>
        /// Header appearances swapped by fileDataUltraGrid_AfterRowFilterChanged: transparent
        /// normally, pale green while the column has filter conditions.
        /// </summary>
        private Infragistics.Win.Appearance appNormal = new Infragistics.Win.Appearance();
        private Infragistics.Win.Appearance appFilter = new Infragistics.Win.Appearance();
        /// <summary>
        /// InitializeComponent must run first because every later step touches controls it creates.
        /// All buttons except Load start disabled until fillGrid has data to act on.
        /// </summary>
        public NGLogViewerBase()
        {
            InitializeComponent();

            tsBtn_LoadNewLog.Enabled = true;//always enabled to load files
            tsBtn_AddLogToGrid.Enabled = false;
            tsBtn_Refresh.Enabled = false;
            tsBtn_RemoveFiles.Enabled = false;
            tsBtn_ExportToExcel.Enabled = false;
            tsBtn_ExportToCSV.Enabled = false;
            tsBtn_ExportToText.Enabled = false;
            tsBtn_ClearGrid.Enabled = false;
            tsBtn_SaveCustomFilter.Enabled = false;
            tsBtn_LoadCustomFilter.Enabled = false;


            // checkExcelVersion returns 0 when it finds no numeric Office version subkey or fails.
            // In that case the Excel button is hidden, not just disabled.
            if (checkExcelVersion() != 0)
            {
                clientHasExcel = true;
            }
            else
            {
                tsBtn_ExportToExcel.Enabled = false;
                tsBtn_ExportToExcel.Visible = false;
            }


            createContextMenu();

            appNormal.BackColor = Color.Transparent;
            appFilter.BackColor = Color.PaleGreen;

            // The name is fixed, so every instance of this control running as the same user reads
            // and writes the same snapshot file.
            tempLogStateFile = Path.Combine(Path.GetTempPath(), cacheLogFileName);
            userMyDocumentsPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal);


            // Wired here rather than in the designer. A double-click on a message cell opens the
            // full text in a dialog.
            this.fileDataUltraGrid.DoubleClickCell += fileDataUltraGrid_DoubleClickCell; //doubleclick popup message

            // Runs before any caller can set singleFileMode, so at this point column 2 is never
            // hidden. clearGrid calls this again later.
            setStaticUtrgridSettings();

            // These static flags may still be set by another instance, so they are cleared here so
            // this control does not start in refresh or delete mode.
            refreshFiles = false;
            deleteFiles = false;

        }

        /// <summary>
        /// Loads an XML log file from the file system and displays it in the grid.
        /// </summary>
        /// <param name="fileName">Fully qualified path and filename of the xml file to be loaded</param>
        public void Ulv_loadExternalFile(string fileName, bool Ulv_singleFileMode)
        {
            try
            {


                NGLogReaderTitle = Path.GetFileName(fileName);
                // Must be set before grabFile so fillGrid hides column 2 and the multi-file
                // buttons. A later call with false does not make those buttons visible again,
                // since nothing here sets Visible back to true.
                singleFileMode = Ulv_singleFileMode;

                if (singleFileMode)
                {
                    this.tsBtn_AddLogToGrid.Enabled = false;
                    this.tsBtn_AddLogToGrid.Visible = false;
                    this.tsBtn_RemoveFiles.Enabled = false;
                    this.tsBtn_RemoveFiles.Visible = false;
                }


                // For a missing path the grid is emptied but its filters and sort are kept through
                // the snapshot, and no message is shown.
                if (File.Exists(fileName))
                {
                    // isArchiveData is normally false here, so fillGrid clears the grid and this
                    // file replaces what was shown.
                    grabFile(fileName);
                    if (singleFileMode) { this.fileDataUltraGrid.Text = "GalraNo LogViewer: " + Path.GetFileName(fileName); }
                }
                else
                {
                    saveGridState();
                    clearGrid();
                    restoreGridState();
                    return;
                }


            }
            catch (Exception ex)
            {
            
                ErrorHandler.HandleException(ex, "File import API (loadExternalFile) failed.");
            }

        }

        /// <summary>
        /// Same as the two-argument overload with multi-file mode, so add and remove stay
        /// available.
        /// </summary>
        public void Ulv_loadExternalFile(string fileName)
        {
            Ulv_loadExternalFile(fileName, false);

        }





        /// <summary>
        /// Called at construction and by clearGrid to restore the default title and fixed grid
        /// options. Allowing two row scroll regions lets the user split the rows view. Cell tips
        /// are hidden because the full message opens on double-click instead.
        /// </summary>
        private void setStaticUtrgridSettings()
        {

            if (singleFileMode)
            {
                fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
            }
            fileDataUltraGrid.Text = "GalraNo LogViewer";



            fileDataUltraGrid.DisplayLayout.MaxRowScrollRegions = 2;
            fileDataUltraGrid.DisplayLayout.MaxColScrollRegions = 1;

            fileDataUltraGrid.DisplayLayout.Override.TipStyleCell = Infragistics.Win.UltraWinGrid.TipStyle.Hide;
            fileDataUltraGrid.DisplayLayout.Override.RowAlternateAppearance.BackColor = Color.FromArgb(241, 245, 250);
            fileDataUltraGrid.DisplayLayout.Override.RowAlternateAppearance.ForeColor = Color.Black;


        }




        private void setMenuButtonState()
        {
            if (clientHasExcel)
            {
                tsBtn_ExportToExcel.Enabled = true;
            }
            tsBtn_ClearGrid.Enabled = true;
            tsBtn_AddLogToGrid.Enabled = true;
            tsBtn_Refresh.Enabled = true;
            tsBtn_RemoveFiles.Enabled = true;
            tsBtn_ExportToCSV.Enabled = true;
            tsBtn_ExportToText.Enabled = true;


            tsBtn_SaveCustomFilter.Enabled = true;
            tsBtn_LoadCustomFilter.Enabled = true;
        }





        /// <summary>
        /// The menu has a single Copy item and starts hidden. fileDataUltraGrid_MouseUp shows it on
        /// right-click only when the grid has rows.
        /// </summary>
        private void createContextMenu()
        {
            this.fileDataUltraGrid.ContextMenuStrip = new ContextMenuStrip();
            this.fileDataUltraGrid.ContextMenuStrip.Items.Add("Copy");
            this.fileDataUltraGrid.ContextMenuStrip.ItemClicked += new ToolStripItemClickedEventHandler(ContextMenuStrip_ItemClicked);
            this.fileDataUltraGrid.ContextMenuStrip.Visible = false;
        }

        /// <summary>
        /// Reads the subkey names under HKLM SOFTWARE Office, keeps those that parse as numbers and
        /// returns the largest, rounded up. For example, subkeys "14.0", "15.5" and "Common" give
        /// 16. If the key is absent, OpenSubKey returns null, the next call throws, and the catch
        /// reports it and returns 0.
        /// </summary>
        private int checkExcelVersion()
        {
            int foundExcelversion = 0;
            float tempExcelVersion = 0;
            RegistryKey officeKey;

            try
            {

                officeKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\Office");
                string subkeyNames = string.Empty;

                officeKey.GetSubKeyNames();

                foreach (string skName in officeKey.GetSubKeyNames())
                {
                    if (float.TryParse(skName, out tempExcelVersion))
                    {
                        if (tempExcelVersion > foundExcelversion)
                        {
                            // The comparison is against the rounded int, so a value such as 15.5
                            // still beats 15 and becomes 16.
                            foundExcelversion = (int)Math.Ceiling(tempExcelVersion);
                        }
                    }
                }

                return foundExcelversion;
            }

            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Failed to get Excel Version.");
                return 0;
            }
        }


        /// <summary>
        /// Puts the toolbar back to the empty state, where only Load is usable. In single-file mode
        /// the add and remove buttons are also hidden again.
        /// </summary>
        private void resetAllButtonStates()
        {
            tsBtn_LoadNewLog.Enabled = true;
            tsBtn_ExportToExcel.Enabled = false;
            tsBtn_AddLogToGrid.Enabled = false;
            tsBtn_ExportToCSV.Enabled = false;
            tsBtn_ExportToText.Enabled = false;
            tsBtn_ClearGrid.Enabled = false;
            tsBtn_Refresh.Enabled = false;
            tsBtn_RemoveFiles.Enabled = false;

            tsBtn_SaveCustomFilter.Enabled = false;
            tsBtn_LoadCustomFilter.Enabled = false;

            if (singleFileMode)
            {
                tsBtn_AddLogToGrid.Enabled = false;
                tsBtn_AddLogToGrid.Visible = false;
                tsBtn_RemoveFiles.Enabled = false;
                tsBtn_RemoveFiles.Visible = false;
            }
        }





        /// <summary>
        /// With one file loaded, the grid is cleared and that file is reloaded, keeping the layout.
        /// With several, the FileList dialog lets the user pick files. Their rows are removed and
        /// the files are reloaded and appended, so refreshed rows move to the end; for files A, B,
        /// C with B picked, the order becomes A, C, B. Their metadata entries are reused, not
        /// recreated.
        /// </summary>
        private void tsBtn_Refresh_Click(object sender, EventArgs e)
        {
            if (fileMetaDataList.Count() == 0)
            {
                return;
            }

            //single file refresh
            if (fileMetaDataList.Count() == 1)
            {
                // Read before clearGrid, which also empties fileMetaDataList. grabFile then adds a
                // fresh entry for the file.
                string fileToReload = fileMetaDataList[0].fullFileName;


                saveGridState();

                clearGrid();

                grabFile(fileToReload);

                restoreGridState();

                if (singleFileMode) { this.fileDataUltraGrid.Text = "GalraNo LogViewer: " + Path.GetFileName(fileToReload); }
            }
            //multiple files to refresh
            else
            {
                FileList fl = new FileList(FileList.popupFunction.REF);

                fl.ShowDialog();

                // After the dialog closes, each entry with refreshFlag set also gets deleteFlag,
                // so removeFilesFromGrid drops its old rows.
                for (int idx = 0; idx < fileMetaDataList.Count(); idx++)
                {
                    if (fileMetaDataList[idx].refreshFlag) { fileMetaDataList[idx].deleteFlag = true; }
                }

                // Set before the removal so removeFilesFromGrid skips its reset and fillGrid
                // creates no duplicate entries. isArchiveData makes each reload append instead of
                // clearing.
                refreshFiles = true;
                removeFilesFromGrid();
                isArchiveData = true;

                for (int idx = 0; idx < fileMetaDataList.Count(); idx++)
                {
                    if (fileMetaDataList[idx].refreshFlag)
                    {
                        grabFile(fileMetaDataList[idx].fullFileName);
                        // deleteFlag has to be cleared before resetGrid runs below. Otherwise
                        // resetGrid would delete this entry even though its rows were just
                        // reloaded.
                        fileMetaDataList[idx].deleteFlag = false;
                        fileMetaDataList[idx].refreshFlag = false;
                    }
                }

                refreshFiles = false;

                deleteFiles = false;
                isArchiveData = false;



                // One save, reset and restore at the end rebinds the grid, reapplies the captions
                // and keeps the user's filters.
                saveGridState();
                resetGrid();
                restoreGridState();
            }


        }
        /// <summary>
        /// With an empty grid this only shows a message. With one file it asks for confirmation and
        /// then clears everything. With several it opens the FileList dialog in delete mode.
        /// </summary>
        private void tsBtn_RemoveFiles_Click(object sender, EventArgs e)
        {
            DialogResult result;

            if (fileMetaDataList.Count() == 0)
            {
                string messageText = "No Files to Remove from Grid!";
                string messageTitle = "Data Grid Empty";
                MessageBoxButtons buttons = MessageBoxButtons.OK;

                result = MessageBox.Show(this, messageText, messageTitle, buttons, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);

                return;
            }
            else if (fileMetaDataList.Count() == 1)
            {
                string messageText = "There is only one file in the grid. Remove it?";
                string messageTitle = "Data Delete";
                MessageBoxButtons buttons = MessageBoxButtons.YesNo;
                result = MessageBox.Show(this, messageText, messageTitle, buttons, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);
                if (result == DialogResult.Yes)
                {
                    clearGrid();
                    resetAllButtonStates();
                }
            }
            else
            {

                FileList fl = new FileList(FileList.popupFunction.DEL);

                // Set before the dialog opens. Rows are removed only if the flag is still true
                // after the dialog closes.
                deleteFiles = true;
                fl.ShowDialog();
                if (deleteFiles)
                {
                    removeFilesFromGrid();
                }
                deleteFiles = false;


            }



        }
        /// <summary>
        /// If ArchivePath does not name an existing folder, it falls back first to the last loaded
        /// file's folder, then to the application base directory. ArchiveFolderName is then
        /// appended if that subfolder exists. For example, base "C:\App\" with "Logs" becomes
        /// "C:\App\Logs", or stays "C:\App\" if that folder does not exist.
        /// </summary>
        private void tsBtn_LoadNewLog_Click(object sender, EventArgs e)
        {

            try
            {
                

                if (!Directory.Exists(ArchivePath))
                {
                    ArchivePath = Path.GetDirectoryName(_logFileName);
                    if (!Directory.Exists(ArchivePath))
                    {
                        ArchivePath = AppDomain.CurrentDomain.BaseDirectory;
                    }

                    if (!string.IsNullOrEmpty(ArchivePath))
                    {
                        string basicPath = ArchivePath;

                        if (!string.IsNullOrEmpty(ArchiveFolderName))
                        {
                            if (ArchivePath.EndsWith("\\"))
                            {
                                ArchivePath = string.Format("{0}{1}", ArchivePath, ArchiveFolderName);
                            }
                            else
                            {
                                ArchivePath = string.Format("{0}\\{1}", ArchivePath, ArchiveFolderName);
                            }
                            if (!Directory.Exists(ArchivePath))
                            {
                                ArchivePath = basicPath;
                            }
                        }

                    }
                }

                // isFromNewFile makes getFileFromDialog replace the grid. Both flags are false
                // again afterwards, so later loads behave normally.
                isFromNewFile = true;
                getFileFromDialog();
                isFromNewFile = false;
                isArchiveData = false;
            }
            catch(Exception ex)
            {
                string errMsg = ex.Message;
            }



        }

        private void tsBtn_SaveCustomFilter_Click(object sender, EventArgs e)
        {
            userSaveGridState();
        }

        private void tsBtn_LoadCustomFilter_Click(object sender, EventArgs e)
        {
            userLoadGridState();
        }

        private void tsBtn_ExportToExcel_Click(object sender, EventArgs e)
        {
            convert_to_Excel();
        }
        /// <summary>
        /// isArchiveData makes fillGrid append the chosen file after the rows already shown,
        /// instead of clearing them.
        /// </summary>
        private void tsBtn_AddLogToGrid_Click(object sender, EventArgs e)
        {
            isArchiveData = true; //suppress grid clear
            getFileFromDialog();
            isArchiveData = false;//reset value
        }

        private void tsBtn_ExportToCSV_Click(object sender, EventArgs e)
        {
            convertUG_To_CSV();
        }

        private void tsBtn_ExportToText_Click(object sender, EventArgs e)
        {
            convertUG_To_Text();
        }



        private void tsBtn_ClearGrid_Click(object sender, EventArgs e)
        {
            clearGrid();
        }
        private void btn_Exit_Click(object sender, EventArgs e)
        {
            Application.Exit();
        }

        #region Mouse Events

        /// <summary>
        /// Copy is the only item. The designer allows Copy and CopyWithHeaders multi-cell
        /// operations.
        /// </summary>
        private void ContextMenuStrip_ItemClicked(object sender, ToolStripItemClickedEventArgs e)
        {

            switch (e.ClickedItem.Text)
            {
                case "Copy":
                    {
                        fileDataUltraGrid.PerformAction(UltraGridAction.CopySelectedCells); break;
                    }
            }
        }
        /// <summary>
        /// Shown only on a right-button release with rows present, so an empty grid never offers
        /// Copy.
        /// </summary>
        private void fileDataUltraGrid_MouseUp(object sender, MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right)
            {
                if (fileDataUltraGrid.Rows.Count > 0)
                {
                    fileDataUltraGrid.ContextMenuStrip.Visible = true;
                }
                else
                {
                    fileDataUltraGrid.ContextMenuStrip.Visible = false;
                }
            }
        }


        #endregion

        #region fileManagement
        /// <summary>
        /// The filter uses the last loaded file's extension; for example, a last file of
        /// "C:\logs\app.log" gives "Log files (*.log)|*.log". Cancelling or leaving the name empty
        /// does nothing.
        /// </summary>
        private void getFileFromDialog()
        {
            String selectedFile = String.Empty;
            DialogResult result = DialogResult.Cancel;
            try
            {

                using (OpenFileDialog openFileDialog = new OpenFileDialog())
                {
                    openFileDialog.Filter = String.Format("Log files (*{0})|*{0}", Path.GetExtension(_logFileName));
                    openFileDialog.InitialDirectory = ArchivePath;

                    openFileDialog.RestoreDirectory = true;
                    openFileDialog.Title = "Select log file";

                    result = openFileDialog.ShowDialog();

                    selectedFile = openFileDialog.FileName;
                }
                if (selectedFile == "" || result != DialogResult.OK)
                {
                    return;
                }



                //ulv coding
                if (fileMetaDataList.FindIndex(x => x.fullFileName.ToUpper() == selectedFile.ToUpper()) > -1)
                {

                    // Reached when fileMetaDataList already has an entry whose full path matches,
                    // compared case-insensitively by upper-casing both. The user is sent to
                    // Refresh instead of loading the file twice.
                    string messageText = "That file is already loaded in the grid.  Select Refresh to reload it.";
                    string messageTitle = "Cannot Load File";
                    MessageBoxButtons buttons = MessageBoxButtons.OK;

                     MessageBox.Show(this, messageText, messageTitle, buttons, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);
                    
                    return;


                }
                else
                {

                    // Snapshot, clear and restore, so the new file replaces the old rows while
                    // keeping the user's filters and sort.
                    if (isFromNewFile)
                    {
                        saveGridState();
                        clearGrid();
                        restoreGridState();
                    }

                    grabFile(selectedFile);
                    if (singleFileMode) { this.fileDataUltraGrid.Text = "GalraNo LogViewer: " + Path.GetFileName(selectedFile); }

                }







            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Unable to import the log file");
            }
        }

        /// <summary>
        /// Reads the whole file into memory and wraps it in a logfile root, so a file of bare event
        /// elements parses with XElement.Parse. The loop body runs once either way: gotData is set
        /// on success and also on an XmlException. Exceptions other than XmlException, such as a
        /// missing file, propagate to the caller. _logFileName is updated even if parsing then
        /// fails.
        /// </summary>
        public void grabFile(String filePath)  //public
        {

            _logFileName = filePath;

            XElement XElementData = null;

            bool gotData = false;

            while (!gotData)
            {
                try
                {
                    using (var fileReader = File.OpenText(filePath))
                    {
                        // For example, "<event>…</event><event>…</event>" becomes
                        // "<logfile><event>…</event><event>…</event></logfile>", which has the
                        // single root that parsing requires.
                        var logText = "<logfile>" + fileReader.ReadToEnd() + "</logfile>";

                        XElementData = XElement.Parse(logText);


                        gotData = true;
                    };

                    // Runs after the reader is closed. fillGrid decides by isArchiveData whether
                    // the existing rows are kept.
                    fillGrid(XElementData, filePath);

                    UltraGridBand band = fileDataUltraGrid.DisplayLayout.Bands[0];

                    // Band columns 0, 1 and 2 are date, level and file name in designer order, so
                    // rows sort on those ascending.
                    band.Columns[0].SortIndicator = SortIndicator.Ascending;
                    band.Columns[1].SortIndicator = SortIndicator.Ascending;
                    band.Columns[2].SortIndicator = SortIndicator.Ascending;

                }
                catch (XmlException ex)
                {
                    // On a parse error nothing reaches fillGrid, so the grid keeps its current
                    // rows.
                    gotData = true;

                    ErrorHandler.HandleException(ex, "Unable to parse the log file.");
                }

            }



        }
        #endregion

        #region UltraGridEvents

        /// <summary>
        /// Only file-list drops are accepted. isArchiveData is reset so the first dropped file
        /// replaces the grid.
        /// </summary>
        private void fileDataUltraGrid_DragEnter(object sender, DragEventArgs e)
        {
            if (e.Data.GetDataPresent(DataFormats.FileDrop))
            {
                e.Effect = DragDropEffects.All;
            }
            else
            {
                e.Effect = DragDropEffects.None;
            }

            //uLV changes
            this.isArchiveData = false;
        }

        /// <summary>
        /// Files load in the order given. The first loads while isArchiveData is false, so the grid
        /// is cleared. When more than one file was dropped, the flag is then set so the rest
        /// append; dropping a.log and b.log shows a's rows followed by b's.
        /// </summary>
        private void fileDataUltraGrid_DragDrop(object sender, DragEventArgs e)
        {
            try
            {
                if (e.Data.GetDataPresent(DataFormats.FileDrop))
                {
                    string[] data = (string[])e.Data.GetData(DataFormats.FileDrop);
                    foreach (string filePath in data)
                    {
                        grabFile(filePath);
                        if (data.Count() > 1)
                        {
                            isArchiveData = true;
                        }
                    }
                }

                this.isArchiveData = false;
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Grid Drag and Drop failed.");
            }

        }

        #endregion

        #region Functions

        /// <summary>
        /// On the first call it captures the designer captions. Unless appending, it clears the
        /// grid. It then turns each event child into a FileData row, records file metadata (except
        /// during refresh), rebinds and enables the toolbar. An event missing datetime, level or
        /// message throws; the outer catch reports it, and this file's metadata and rebind steps do
        /// not run.
        /// </summary>
        private void fillGrid(XElement Data, String logFileName)
        {
            try
            {
                if (headingsAreNotSet) { saveColumnHeadings(); }

                if (!isArchiveData)
                {
                    isArchiveData = false;
                    clearGrid();
                }

                var events = Data.Elements("event").ToArray();

                foreach (var e in events)
                {
                    FileData fileData = new FileData();
                    // The FFF specifier drops trailing zero digits. A time of 13:05:07.500 becomes
                    // "13:05:07.5", and an exact second loses both the fraction and the dot.
                    fileData.strDateTime = String.Format("{0:yyyy-MM-dd HH:mm:ss.FFF}", DateTime.Parse(e.Element("datetime").Value));
                    fileData.logInfoLevel = e.Element("level").Value;

                    bool encrypted = false;
                    // The encrypted child is optional and parsed with Boolean.TryParse. If it is
                    // absent or not "true"/"false", the message is treated as plain text.
                    if (e.Element("encrypted") != null)
                    {
                        Boolean.TryParse(e.Element("encrypted").Value, out encrypted);
                    }

                    string decryptedString = String.Empty;
                    // A decryption error is caught per event, so one bad message does not stop the
                    // remaining events from loading.
                    try
                    {
                        if (encrypted == true)
                        {
                            fileData.logMessage = NGEncrypt.DecryptAES(e.Element("message").Value, NGEncrypt.sNG_PASSWORD_KEY);
                        }
                        else
                        {
                            fileData.logMessage = e.Element("message").Value;
                        }
                    }
                    catch (Exception)
                    {
                        decryptedString = e.Element("message").Value;
                    }

                    // The full path goes in hidden column 4 and is the key removeFilesFromGrid
                    // matches against fullFileName. The short name is what column 2 shows.
                    fileData.fileName = logFileName;
                    fileData.shortfileName = Path.GetFileName(logFileName);
                    logDataList.Add(fileData);
                }

                
                // During refresh the file's entry already exists, so no second entry is created.
                if (!refreshFiles)
                {
                    // The whole logDataList is passed, which holds the rows of every loaded file,
                    // not only this one's.
                    createFileMetaDataListEntry(logDataList, logFileName);
                }

                // Setting DataSource to null first makes the grid bind again to the same list
                // instance, so it picks up the rows just added.
                fileDataUltraGrid.DataSource = null;
                fileDataUltraGrid.DataSource = logDataList;

                // Rebinding can reset column captions and visibility, so the saved captions and
                // hidden columns are reapplied.
                getColumnHeadings(); //ulv coding

                //enable control access
                if (clientHasExcel)
                {
                    tsBtn_ExportToExcel.Enabled = true;
                }
                tsBtn_ClearGrid.Enabled = true;
                tsBtn_AddLogToGrid.Enabled = true;
                tsBtn_Refresh.Enabled = true;
                tsBtn_RemoveFiles.Enabled = true;
                tsBtn_ExportToCSV.Enabled = true;
                tsBtn_ExportToText.Enabled = true;
                tsBtn_SaveCustomFilter.Enabled = true;
                tsBtn_LoadCustomFilter.Enabled = true;

                if (singleFileMode)
                {
                    this.tsBtn_AddLogToGrid.Enabled = false;
                    this.tsBtn_AddLogToGrid.Visible = false;
                    this.tsBtn_RemoveFiles.Enabled = false;
                    this.tsBtn_RemoveFiles.Visible = false;

                }

                foreach (UltraGridColumn col in fileDataUltraGrid.DisplayLayout.Bands[0].Columns)
                {
                    col.PerformAutoResize(PerformAutoSizeType.None);
                }


            }

            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "One or more errors have occured while processing the data.");
            }

        }

        /// <summary>
        /// Records one loaded file. For example, "C:\logs\a.log" gives fileName "a.log" and
        /// filePath "C:\logs". fileIDX comes from the running counter, and all flags start false.
        /// </summary>
        private void createFileMetaDataListEntry(List<FileData> logDataList,string logFileName)
        {
            var fmd = new fileMetaData(logDataList);
            fmd.fullFileName = logFileName;
            fmd.fileName = Path.GetFileName(logFileName);
            fmd.filePath = Path.GetDirectoryName(logFileName);
            fmd.fileIDX = fileIndex;
            fmd.refreshFlag = false;
            fmd.deleteFlag = false;
            fmd.checkedFlag = false;

            fileMetaDataList.Add(fmd);

            fileIndex++;



        }
        /// <summary>
        /// For each entry with deleteFlag set, removes the rows from the first to the last whose
        /// hidden full path matches. For example, with A at rows 0–99 and B at 100–149, removing B
        /// calls RemoveRange(100, 50). The entries themselves are removed later by resetGrid.
        /// </summary>
        private void removeFilesFromGrid()
        {

            int indexStart = 0, indexEnd = 0;
            try
            {



                foreach (var fmd in fileMetaDataList)
                {
                    if (fmd.deleteFlag)
                    {

                        indexStart = logDataList.FindIndex(x => x.fileName == fmd.fullFileName);
                        indexEnd = logDataList.FindLastIndex(x => x.fileName == fmd.fullFileName);

                        logDataList.RemoveRange(indexStart, (indexEnd + 1) - indexStart);
                    }
                }



                // During a refresh the caller does one reset after reloading, so the reset here is
                // skipped.
                if (!refreshFiles)
                {
                    saveGridState();
                    resetGrid();
                    restoreGridState();
                }


            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Unable to remove files from grid");
            }
        }

        private void refreshGridFiles()
        {

        }
        /// <summary>
        /// Empties the rows and the static metadata list, rebinds, reapplies captions and hidden
        /// columns, restores the default grid settings and disables the toolbar. Before the first
        /// fillGrid, colHeadingCaption is empty and the caption loop does nothing.
        /// </summary>
        private void clearGrid()
        {
            try
            {
                logDataList.Clear();
                fileDataUltraGrid.DataSource = null;
                fileDataUltraGrid.DataSource = logDataList;
                int x = 0;
                foreach (var item in colHeadingCaption)
                {
                    fileDataUltraGrid.DisplayLayout.Bands[0].Columns[x].Header.Caption = item;
                    x++;
                }
                if (singleFileMode)
                {
                    fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
                }
                // Column 4 holds the full path used as a removal key, so it stays hidden in every
                // mode.
                fileDataUltraGrid.DisplayLayout.Bands[0].Columns[4].Hidden = true;
                setStaticUtrgridSettings();

                resetAllButtonStates();

                fileMetaDataList.Clear();

            }
            catch (Exception ex)
            {
               
                ErrorHandler.HandleException(ex, "Unable to remove clear the grid");
            }
        }

        /// <summary>
        /// Rebinds to the current rows without clearing them, then removes every metadata entry
        /// whose deleteFlag is set.
        /// </summary>
        private void resetGrid()
        {
            fileDataUltraGrid.DataSource = null;
            fileDataUltraGrid.DataSource = logDataList;
            int x = 0;
            try
            {
                foreach (var item in colHeadingCaption)
                {
                    fileDataUltraGrid.DisplayLayout.Bands[0].Columns[x].Header.Caption = item;
                    x++;
                }
                if (singleFileMode)
                {
                    fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
                }
                fileDataUltraGrid.DisplayLayout.Bands[0].Columns[4].Hidden = true;
                fileDataUltraGrid.Text = "GalraNo LogViewer";

                //remove objects flagged for deletion in filemetadata.

                for (int i = 0; i < fileMetaDataList.Count(); i++)
                {
                    if (fileMetaDataList[i].deleteFlag)
                    {
                        fileMetaDataList.RemoveAt(i);
                        // Steps back after RemoveAt so the element that shifted into slot i is
                        // checked too. With flags F, T, T, both flagged entries go.
                        i--;
                    }
                }




            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Unable to reset grid");
            }
        }

        /// <summary>
        /// Overwrites the single temp snapshot with the current layout in XML. restoreGridState
        /// consumes it.
        /// </summary>
        private void saveGridState()
        {
            try
            {
                if (!File.Exists(tempLogStateFile))
                {
                    FileStream stateFile = File.Create(tempLogStateFile);
                    fileDataUltraGrid.DisplayLayout.SaveAsXml(stateFile);
                    stateFile.Close();
                }
                else
                {
                    File.Delete(tempLogStateFile);
                    FileStream stateFile = File.Create(tempLogStateFile);
                    fileDataUltraGrid.DisplayLayout.SaveAsXml(stateFile);
                    stateFile.Close();
                }
            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Cannot save grid state.");
            }
        }

        /// <summary>
        /// Loads the snapshot and then deletes it, so each snapshot is applied at most once. If no
        /// snapshot exists, the layout is left as it is.
        /// </summary>
        private void restoreGridState()
        {
            try
            {
                if (File.Exists(tempLogStateFile))
                {
                    FileStream stateFile = File.OpenRead(tempLogStateFile);
                    fileDataUltraGrid.DisplayLayout.LoadFromXml(stateFile);
                    stateFile.Close();
                    File.Delete(tempLogStateFile);
                }
            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Unable to restore grid state.");
            }
        }

        /// <summary>
        /// Writes the layout, including filters, to a user-chosen file with DisplayLayout.Save.
        /// userLoadGridState reads it with DisplayLayout.Load, so the two must keep using the same
        /// pair of methods, not the XML methods used for the temp snapshot.
        /// </summary>
        private void userSaveGridState()
        {
            try
            {
                SaveFileDialog sfd = saveFileDialog(fileDialogType.XML);
                // Overrides the ArchiveFolderName folder set by saveFileDialog, so layout files
                // start in the user's documents folder.
                sfd.InitialDirectory = userMyDocumentsPath;


                if (sfd.ShowDialog() != DialogResult.OK)
                {
                    return;
                }

                FileStream stateFile = File.Create(sfd.FileName);
                fileDataUltraGrid.DisplayLayout.Save(stateFile);
                stateFile.Close();
            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Unable to save user grid state.");
            }
        }

        /// <summary>
        /// Replaces the current layout, including filters and sort, with one saved earlier by
        /// userSaveGridState. Cancelling does nothing.
        /// </summary>
        private void userLoadGridState()
        {
            string selectedFile = String.Empty;
            DialogResult result = DialogResult.Cancel;
            try
            {

                using (OpenFileDialog openFileDialog = new OpenFileDialog())
                {
                    openFileDialog.Filter = "XML files (*.xml)|*.xml";
                    openFileDialog.InitialDirectory = userMyDocumentsPath;

                    openFileDialog.RestoreDirectory = true;
                    openFileDialog.Title = "Select Filter file";

                    result = openFileDialog.ShowDialog();

                    selectedFile = openFileDialog.FileName;
                }
                if (selectedFile == "" || result != DialogResult.OK)
                {
                    return;
                }
                FileStream stateFile = File.OpenRead(selectedFile);
                fileDataUltraGrid.DisplayLayout.Load(selectedFile);
                stateFile.Close();

            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Cannot load user grid state.");
            }
        }

        /// <summary>
        /// Copies the captions of bound columns in index order. getColumnHeadings, clearGrid and
        /// resetGrid write them back by the same index.
        /// </summary>
        private void saveColumnHeadings()
        {
            try
            {
                for (int x = 0; x < fileDataUltraGrid.DisplayLayout.Bands[0].Columns.BoundColumnsCount; x++)
                {
                    colHeadingCaption.Add(fileDataUltraGrid.DisplayLayout.Bands[0].Columns[x].Header.Caption);
                }

                headingsAreNotSet = false;
            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Saving Column Headings failed.");
            }

        }


        /// <summary>
        /// Restores the saved captions after a rebind and hides column 4, plus column 2 in
        /// single-file mode.
        /// </summary>
        private void getColumnHeadings()
        {
            try
            {
                int x = 0;
                foreach (var item in colHeadingCaption)
                {
                    fileDataUltraGrid.DisplayLayout.Bands[0].Columns[x].Header.Caption = item;
                    x++;
                }
                if (singleFileMode)
                {
                    fileDataUltraGrid.DisplayLayout.Bands[0].Columns[2].Hidden = true;
                }
                fileDataUltraGrid.DisplayLayout.Bands[0].Columns[4].Hidden = true;


            }
            catch (Exception ex)
            {
                
                ErrorHandler.HandleException(ex, "Getting Column headings has failed.");
            }
        }


        /// <summary>
        /// Highlights the header of a column that has filter conditions and restores it when they
        /// are cleared. The first active filter turns OS themes off for the grid, and nothing turns
        /// them back on.
        /// </summary>
        private void fileDataUltraGrid_AfterRowFilterChanged(object sender, AfterRowFilterChangedEventArgs e)
        {
            try
            {
                if (e.NewColumnFilter.FilterConditions.Count > 0)
                {
                    fileDataUltraGrid.UseOsThemes = DefaultableBoolean.False;
                    e.Column.Header.Appearance = appFilter;
                }
                else
                {
                    e.Column.Header.Appearance = appNormal;
                }
            }
            catch (Exception ex)
            {
                ErrorHandler.HandleException(ex, "Failure in AfterRowFilterChanged method.");
            }

        }

        private void fileDataUltraGrid_InitializeLayout(object sender, InitializeLayoutEventArgs e)
        {
            // Attaches the filter-change handler when the grid initializes its layout, since the
            // designer does not wire it.
            fileDataUltraGrid.AfterRowFilterChanged += fileDataUltraGrid_AfterRowFilterChanged;
        }
        #endregion

        private void fileDataUltraGrid_DoubleClickCell(Object sender, DoubleClickCellEventArgs e)
        {
            // The message column's key is "logMessage"; its caption is "Message". Double-clicking
            // a cell in any other column does nothing.
            if (e.Cell.Column.Key == "Message" || e.Cell.Column.Key == "logMessage")
            {
                var cellText = e.Cell.Text;
                CellData tooltipTest = new CellData(cellText);

                tooltipTest.Text = "Message Text";
                tooltipTest.ShowDialog();
            }
            else
            {
                return;
            }
        }

        #region Saving
        /// <summary>
        /// Builds an unshown save dialog; the caller must call ShowDialog. The default name is a
        /// fixed prefix plus a timestamp down to milliseconds, so a save at 13:05:07.120 ends in
        /// "130507120". The XML case also changes the title and default name for layout files.
        /// </summary>
        private SaveFileDialog saveFileDialog(fileDialogType saveFileType)
        {
            string filter = "";
            string saveTitle = "Save Rosetta Log to Excel File";
            string saveFileName = String.Format("{0}_{1}", "RosettaLog", DateTime.Now.ToString("yyyyMMddHHmmssfff"));

            try
            {
                switch (saveFileType)
                {
                    case fileDialogType.CSV:
                        {
                            filter = "csv files (*.csv)|*.csv"; break;
                        }
                    case fileDialogType.TXT:
                        {
                            filter = "Text files (*.txt)|*.txt"; break;
                        }
                    case fileDialogType.XLS:
                        {
                            filter = "Excel 97-2003 WorkBook|*.xls"; break;
                        }
                    case fileDialogType.XLSX: // Excel 2007 and 2010
                        {
                            filter = "Excel 97-2013 WorkBook|*.xls|Excel WorkBook|*.xlsx|All Excel Files|*.xls;*.xlsx"; break;
                        }
                    case fileDialogType.XML:
                        {
                            filter = "XML files (*.xml)|*.xml";
                            saveTitle = "Save User Created Grid Filter";
                            saveFileName = "UltraLogFilter.XML"; break;
                        }

                }

                // FilterIndex 3 selects "All Excel Files" in the XLSX filter list.
                SaveFileDialog sfd = new SaveFileDialog //ulv added several fields
                {
                    Filter = filter,
                    FilterIndex = 3, //xlsx
                    InitialDirectory = ArchiveFolderName,
                    RestoreDirectory = true,
                    Title = saveTitle,
                    FileName = saveFileName
                };

                return sfd;
            }
            catch (Exception ex)
            {
                string errMsg = "Unable to save file " + ex;
                ErrorHandler.HandleException(ex, errMsg);

                // If building the dialog fails, a blank dialog is still returned, so callers can
                // call ShowDialog without a null check.
                SaveFileDialog sfd = new SaveFileDialog
                {
                    Filter = "",
                    FilterIndex = 3,
                    RestoreDirectory = true,
                    Title = "",
                    FileName = ""

                };
                return sfd;
            }


        }


        #endregion


        #region  convert Gridfile to Excel

        /// <summary>
        /// Checks the version again at export time. If none is found, the button is disabled. Below
        /// 12 the XLS dialog is used; otherwise the XLSX dialog and the exporter's default format.
        /// When a cell would exceed the 32767-character limit, the user is offered a CSV export
        /// instead.
        /// </summary>
        private void convert_to_Excel()
        {

            try
            {


                if (checkExcelVersion() == 0)
                {
                    tsBtn_ExportToExcel.Enabled = false;
                    return;
                }
                else if (checkExcelVersion() < 12) //use xls
                {
                    SaveFileDialog sfd = saveFileDialog(fileDialogType.XLS);

                    if (sfd.ShowDialog() != DialogResult.OK)
                    {
                        return;
                    }

                    ultraGridExcelExporter1.Export(fileDataUltraGrid, sfd.FileName, WorkbookFormat.Excel2007MacroEnabled);
                }
                else  //use xlsx
                {
                    SaveFileDialog sfd = saveFileDialog(fileDialogType.XLSX);

                    if (sfd.ShowDialog() != DialogResult.OK)
                    {
                        return;
                    }

                    ultraGridExcelExporter1.Export(fileDataUltraGrid, sfd.FileName);
                }



                return;
            }
            catch (Exception ex)
            {
                string messageTitle = "Excel Export Error";
                string messageText = "";

                MessageBoxButtons buttons;

                if (ex.Message.Equals("String values assigned to a cell cannot have a length greater than 32767."))
                {
                    messageText = "Unable to export logfile to Excel: " + ex.Message + "\rClick Yes to try and export to CSV, or No to quit export function.";
                    buttons = MessageBoxButtons.YesNo;
                }
                else
                {
                    messageText = "Unable to export logfile to Excel: " + ex.Message;
                    buttons = MessageBoxButtons.OK;
                }


                DialogResult result = MessageBox.Show(this, messageText, messageTitle, buttons, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1);


                if (result == DialogResult.Yes)
                {
                    // The CSV export has no cell-length limit, so rows that failed in Excel can
                    // still be saved.
                    convertUG_To_CSV();
                }
                
                ErrorHandler.HandleException(ex, messageText);

            }
        }

        /// <summary>
        /// Writes only the rows left visible by filters and only the visible columns, so hidden
        /// column 4 never appears. In single-file mode column 2 is hidden and the header drops
        /// "File Name". The header is written even when no rows are visible.
        /// </summary>
        private void convertUG_To_CSV()
        {

            int columnCount = fileDataUltraGrid.DisplayLayout.Bands[0].Columns.Count;
            int rowCount = fileDataUltraGrid.Rows.Count();


            string log_Header = "Date\\Time,Level,File Name,Message";
            String line = "";
            String cellText = "";

            try
            {

                if (singleFileMode)
                {
                    log_Header = "Date\\Time,Level,Message";
                }

                SaveFileDialog sfd = saveFileDialog(fileDialogType.CSV);

                if (sfd.ShowDialog() != DialogResult.OK)
                {
                    return;
                }


                StreamWriter sw = new StreamWriter(sfd.FileName);
                sw.WriteLine(log_Header);
                for (int nRow = 0; nRow < rowCount; nRow++)
                {
                    //if row is filtered out, don't write it
                    if (!fileDataUltraGrid.Rows[nRow].HiddenResolved)
                    {
                        for (int nColumn = 0; nColumn < columnCount; nColumn++)
                        {
                            if (!fileDataUltraGrid.DisplayLayout.Bands[0].Columns[nColumn].HiddenResolved)
                            {
                                // Control characters such as CR, LF and tab are removed so each
                                // row stays on one line. A value containing a comma is then
                                // quoted; "a,b\r\nc" is written as "a,bc" in quotes.
                                cellText = new string(fileDataUltraGrid.Rows[nRow].Cells[nColumn].Value.ToString().Where(c => !char.IsControl(c)).ToArray());
                                if (cellText.Contains(','))
                                {
                                    cellText = "\"" + cellText + "\"";
                                }

                                if (nColumn == 0)
                                {
                                    // Every line's first field gets a leading space.
                                    cellText = " " + cellText;
                                }
                                line = line + cellText + ",";
                                cellText = "";
                            }
                        }
                        sw.WriteLine(line.TrimEnd(','));
                    }
                    line = "";
                }


                sw.Close();
                return;
            }
            catch (Exception ex)
            {
                string errMsg = "Unable to convert to CSV file";
                ErrorHandler.HandleException(ex, errMsg);
            }

        }

        /// <summary>
        /// Writes a fixed-width text file from the rows left visible by filters, reading cells 0–3
        /// by index. Values are left-aligned and padded: widths 30/30/40/50 after a five-space
        /// indent in the header, and 25/25/40/50 with single spaces between fields in data rows.
        /// Longer values are not cut, so they push later fields right.
        /// </summary>
        private void convertUG_To_Text()
        {
            int tempCount = fileDataUltraGrid.DisplayLayout.Bands[0].Columns.Count;
            int rowCount = fileDataUltraGrid.Rows.Count();
            string restOfLine = "";
            string outLine = "";
            String fdateTime = "Date\\Time";
            String fLevel = "Level";
            String fFile = "File Name";
            String fMessage = "Message";



            try
            {
                SaveFileDialog sfd = saveFileDialog(fileDialogType.TXT);

                if (sfd.ShowDialog() != DialogResult.OK)
                {
                    return;
                }


                StreamWriter sw = new StreamWriter(sfd.FileName);


                outLine = String.Format(@"     {0,-30}{1,-30}{2,-40}{3,-50}", fdateTime, fLevel, fFile, fMessage); //ulv coding

                if (singleFileMode)
                {
                    outLine = String.Format(@"     {0,-30}{1,-30}{2,-40}", fdateTime, fLevel, fMessage); //ulv coding
                }

                sw.WriteLine(outLine);

                outLine = "";

                for (int i = 0; i < rowCount; i++)
                {
                    //if row is filtered out, don't write it
                    if (!fileDataUltraGrid.Rows[i].HiddenResolved)
                    {

                        fdateTime = fileDataUltraGrid.Rows[i].Cells[0].Value.ToString();
                        fLevel = fileDataUltraGrid.Rows[i].Cells[1].Value.ToString();
                        fFile = fileDataUltraGrid.Rows[i].Cells[2].Value.ToString();
                        // Only the message has control characters removed, so a multi-line message
                        // still takes one output line.
                        fMessage = new string(fileDataUltraGrid.Rows[i].Cells[3].Value.ToString().Where(c => !char.IsControl(c)).ToArray());

                        outLine = String.Format(@"{0,-25} {1,-25} {2,-40} {3,-50}", fdateTime, fLevel, fFile, fMessage);

                        if (singleFileMode)
                        {
                            outLine = String.Format(@"{0,-25} {1,-25} {2,-40}", fdateTime, fLevel, fMessage);
                        }

                        sw.WriteLine(outLine);

                    }
                    outLine = "";
                }

                sw.Close();
                return;
            }
            catch (Exception ex)
            {
                string errMsg = "Unable to convert to Text file";
                ErrorHandler.HandleException(ex, errMsg);

            }

        }
        #endregion



        #region TestButtons

        private void btn_Test1_Click(object sender, EventArgs e)
        {
            saveGridState();
        }
        private void btn_Test2_Click(object sender, EventArgs e)
        {
            restoreGridState();
        }


        #endregion

    }

}
