using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

#pragma warning disable
namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// Class that implements a form (dialog), to display the list of log files currently loaded into the data grid.
    /// The dialog displays an informational listing of the file name and includes a button to execute a function just supplied.  The
    /// functions include Delete, which removes the checked files from the currently loaded log file listing or refresh, which reloads
    /// the checked files from the source location on the file system.
    /// 
    /// </summary>
    internal partial class FileList : Form
    {
        /// <summary>
        /// Built only by the constructor that takes a list, with one entry per path and fileIDX set
        /// to its position in that list. It is cleared when the function button is pressed.
        /// </summary>
        private List<fileMetaData> _fileMetaData = new List<fileMetaData>();

        internal List<String> fileNames = new List<string>();

        internal String fileListingIn { get; set; }

        private popupFunction popupAction;

        public String functionButtonName {get; set; }

        public enum popupFunction
        {
            DEL,
            REF,
            TEST,
        }
        
        private List<int> fileIndex = new List<int>();

        /// <summary>
        /// Static, so every FileList instance shares it; both buttons clear it.
        /// </summary>
        internal static List<String> checkedFiles = new List<String>();
        /// <summary>
        /// Sets the button text and popupAction, but not the label or the NGLogViewerBase flags
        /// that ItemCheck reads. The list box rows still come from
        /// NGLogViewerBase.fileMetaDataList, not from theList.
        /// </summary>
        internal FileList(List<String> theList, popupFunction btn_name)
        {
            InitializeComponent();

            switch (btn_name)
            {
                case popupFunction.DEL:
                    this.btn_MultiFunct.Text = "Remove from Grid";
                    this.popupAction = popupFunction.DEL;
                    break;

                case popupFunction.REF:
                    this.btn_MultiFunct.Text = "Refresh";
                    this.popupAction = popupFunction.REF;
                    break;

                default:
                    this.btn_MultiFunct.Visible = false;
                    break;
            }
            this.fileNames.AddRange(theList);

            int i = 0;
            foreach (String name in theList)
            {
                fileMetaData fmd = new fileMetaData();

                fmd.fileName = Path.GetFileName( name );
                fmd.fullFileName = name;
                // Zero-based position in theList: the third path gets fileIDX 2.
                fmd.fileIDX = i;
                this._fileMetaData.Add(fmd);
                i++;
            }

            this.loadListBox();
        }

        /// <summary>
        /// Also sets NGLogViewerBase.deleteFiles and refreshFiles, at most one of them true, before
        /// any row can be checked. ItemCheck uses them to choose which row flag to set.
        /// </summary>
        internal FileList(popupFunction btn_name)
        {
            InitializeComponent();

            switch (btn_name)
            {
                case popupFunction.DEL:
                    btn_MultiFunct.Text = "Remove from Grid";
                    label_FileListing.Text = "File Listing: Check ONLY Files to Remove from the Grid";
                    this.popupAction = popupFunction.DEL;
                    NGLogViewerBase.deleteFiles = true;
                    NGLogViewerBase.refreshFiles = false;
                    break;

                case popupFunction.REF:
                    this.btn_MultiFunct.Text = "Refresh";
                    label_FileListing.Text = "File Listing: Check ONLY Files to Refresh";
                    this.popupAction = popupFunction.REF;
                    NGLogViewerBase.deleteFiles  = false;
                    NGLogViewerBase.refreshFiles = true;
                    break;

                default:
                    this.btn_MultiFunct.Visible = false;
                    NGLogViewerBase.deleteFiles = false;
                    NGLogViewerBase.refreshFiles = false;
                    break;
            }
            this.loadListBox();
        }

        /// <summary>
        /// Rows are added in NGLogViewerBase.fileMetaDataList order, each shown as "fileName
        /// (filePath)", so a row index is also an index into that list.
        /// </summary>
        private void loadListBox()
        {
            foreach (var n in NGLogViewerBase.fileMetaDataList)
            {
                 String str = n.fileName + " (" + n.filePath + ")";
                ckLB_LoadedFiles.Items.Add(str);
            }
        }

        /// <summary>
        /// Event handler for the Cancel button, which simply closes the dialog without executing any actions
        /// </summary>
        /// <param name="sender">Object responsible for calling this event</param>
        /// <param name="e">Event details (never use it)</param>
        private void btn_Cancel_Click(object sender, EventArgs e)
        {
            // Undoes only the rows recorded in fileIndex, that is, the ones checked while this
            // dialog was open.
            NGLogViewerBase.deleteFiles = false;
            NGLogViewerBase.refreshFiles = false;
            checkedFiles.Clear();
            foreach (var idx in this.fileIndex)
            {
                NGLogViewerBase.fileMetaDataList[idx].checkedFlag = false;
                NGLogViewerBase.fileMetaDataList[idx].deleteFlag = false;
                NGLogViewerBase.fileMetaDataList[idx].refreshFlag = false;
            }
            this.Dispose();
        }

        /// <summary>
        /// Event handler for the function button, which flags the selected action (remove or refresh)
        /// for the checked files and closes the dialog.
        /// </summary>
        /// <param name="sender">Object responsible for calling this event</param>
        /// <param name="e">Event details (never use it)</param>
        private void btn_Delete_Click(object sender, EventArgs e)
        {
            // The row flags set by ItemCheck stay in place for the caller. With TEST neither
            // global flag is set.
            switch (popupAction)
            {
                case popupFunction.DEL:
                    NGLogViewerBase.deleteFiles = true;
                    break;

                case popupFunction.REF:
                    NGLogViewerBase.refreshFiles = true;
                    break;
            }
            checkedFiles.Clear();
            _fileMetaData.Clear();
            this.Dispose();
        }


        /// <summary>
        /// ItemCheck fires before the state changes, so e.NewValue is the state being applied. When
        /// neither global flag is true, nothing is recorded.
        /// </summary>
        private void ckLB_LoadedFiles_ItemCheck(object sender, ItemCheckEventArgs e)
        {
            int resultIndex = 0;
            int resultIndex2 = 0;

            if (NGLogViewerBase.deleteFiles == true)
            {

                if (e.NewValue == CheckState.Checked)
                {
                    fileIndex.Add(e.Index);
                    NGLogViewerBase.fileMetaDataList[e.Index].checkedFlag = true;
                    NGLogViewerBase.fileMetaDataList[e.Index].deleteFlag = true;
                }

                if (e.NewValue == CheckState.Unchecked)
                {
                    // The index must have been added on an earlier Checked transition; otherwise
                    // FindIndex returns -1 and RemoveAt throws ArgumentOutOfRangeException.
                    resultIndex = fileIndex.FindIndex(x => x == e.Index);
                    fileIndex.RemoveAt(resultIndex);
                    NGLogViewerBase.fileMetaDataList[e.Index].checkedFlag = false;
                    NGLogViewerBase.fileMetaDataList[e.Index].deleteFlag = false;
                }
            }
            // Not an else: if both flags were true, the index would be added to fileIndex twice.
            if (NGLogViewerBase.refreshFiles == true)
            {
                if (e.NewValue == CheckState.Checked)
                {
                    fileIndex.Add(e.Index);
                    NGLogViewerBase.fileMetaDataList[e.Index].checkedFlag = true;
                    NGLogViewerBase.fileMetaDataList[e.Index].refreshFlag = true;
                }
                if (e.NewValue == CheckState.Unchecked)
                {
                    resultIndex2 = fileIndex.FindIndex(x => x == e.Index);
                    fileIndex.RemoveAt(resultIndex2);
                    NGLogViewerBase.fileMetaDataList[e.Index].checkedFlag = false;
                    NGLogViewerBase.fileMetaDataList[e.Index].refreshFlag = false;
                }
            }

        }
    }
}
#pragma warning restore
