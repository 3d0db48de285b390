using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Collections.Generic;

namespace GalraNo.Dialogs.CommonItemDialog.Customizable
{
    /// <summary>
    /// make your Custom FileDialog from this Class.
    /// </summary>
    public class CustomFileDialog : IDisposable, IFileDialogEvents, IFileDialogControlEvents
    {
        /// <summary>
        /// Cookie returned by Advise. Unadvise needs the same value to detach this object's event
        /// sinks.
        /// </summary>
        uint FileDialogEventsCookie;

        /// <summary>
        /// FileDialog
        /// </summary>
        public IFileDialog FileDialog
        {
            get;
            protected set;
        }
        /// <summary>
        /// FileDialogCustomize
        /// </summary>
        public IFileDialogCustomize FileDialogCustomize
        {
            // The cast performs a COM interface query on the same dialog object. It does not
            // create a second dialog.
            get { return (IFileDialogCustomize)FileDialog; }
        }

        /// <summary>
        /// CustomFileDialog
        /// </summary>
        /// <param name="dialog">IFileDialog</param>
        public CustomFileDialog(IFileDialog dialog)
        {
            this.FileDialog = dialog;
            // Registers this object as the dialog's event sink, so the virtual On* methods below
            // receive callbacks while the dialog is shown.
            this.FileDialog.Advise(this, out this.FileDialogEventsCookie);
        }

        /// <summary>
        /// Releases the dialog when it was not disposed.
        /// </summary>
        ~CustomFileDialog()
        {
            // If Dispose was never called, the finalizer still unadvises and releases the COM
            // dialog.
            Dispose();
        }

        /// <summary>
        ///  the Default Folder set
        /// </summary>
        /// <param name="folder">the Path for the Folder</param>
        public virtual void SetFolder(string folder)
        {
            IShellItem shellItem = null;
            WinAPI.SHCreateItemFromParsingName(folder, IntPtr.Zero, typeof(IShellItem).GUID, out shellItem);
            FileDialog.SetFolder(shellItem);
        }

        /// <summary>
        /// Show the Open the OpenFileDialog
        /// </summary>
        /// <returns></returns>
        public virtual DialogResult ShowDialog()
        {
            return this.ShowDialog(IntPtr.Zero);
        }
        /// <summary>
        /// Show the Open the OpenFileDialog
        /// </summary>
        /// <param name="parent">ModelDialog Parent Window IntPtr</param>
        /// <returns></returns>
        public virtual DialogResult ShowDialog(IntPtr parent)
        {
            int hr = this.FileDialog.Show(parent);
            // This HRESULT means the user cancelled. Every other result, including other failures,
            // is reported as OK.
            if (hr == unchecked((int)0x800704C7))
                return DialogResult.Cancel;
            return DialogResult.OK;
        }

        /// <summary>
        ///  when The File is selected the event is 
        /// </summary>
        /// <param name="pfd">IFileDialog</param>
        /// <returns></returns>
        public virtual HRESULT OnFileOk(IFileDialog pfd)
        {
            // Returning S_OK lets the dialog accept the choice and close. Overrides can return a
            // failure to keep it open.
            return HRESULT.S_OK;
        }

        /// <summary>
        ///  when the Local is Changing the event is 
        /// </summary>
        /// <param name="pfd">IFileDialog</param>
        /// <param name="psiFolder">the Folders</param>
        /// <returns></returns>
        public virtual HRESULT OnFolderChanging(IFileDialog pfd, IShellItem psiFolder)
        {
            return HRESULT.S_OK;
        }

        /// <summary>
        /// when the Local is Changed the event is 
        /// </summary>
        /// <param name="pfd">IFileDialog</param>
        public virtual void OnFolderChange(IFileDialog pfd)
        {
        }

        /// <summary>
        /// when the File is Select the event is 
        /// </summary>
        /// <param name="pfd">IFileDialog</param>
        public virtual void OnSelectionChange(IFileDialog pfd)
        {
        }

        /// <summary>
        ///  when the File of FileName text is ShareViolation the event is 
        /// </summary>
        /// <param name="pfd">IFileDialog</param>
        /// <param name="psi">IShellItem</param>
        /// <param name="pResponse">Response</param>
        public virtual void OnShareViolation(IFileDialog pfd, IShellItem psi, out FDE_SHAREVIOLATION_RESPONSE pResponse)
        {
            // By default, a file that is in use is accepted without prompting.
            pResponse = FDE_SHAREVIOLATION_RESPONSE.FDESVR_ACCEPT;
        }

        /// <summary>
        /// when The Select Type was Change the event is 
        /// </summary>
        /// <param name="pfd">IFileDialog</param>
        public virtual void OnTypeChange(IFileDialog pfd)
        {
        }

        /// <summary>
        /// when the Select File is been select for Overwrite the event is 
        /// </summary>
        /// <param name="pfd">IFileDialog</param>
        /// <param name="psi">IShellItem</param>
        /// <param name="pResponse">Response</param>
        public virtual void OnOverwrite(IFileDialog pfd, IShellItem psi, out FDE_OVERWRITE_RESPONSE pResponse)
        {
            // By default, overwriting an existing file is accepted without any extra handling.
            pResponse = FDE_OVERWRITE_RESPONSE.FDEOR_ACCEPT;
        }

        /// <summary>
        /// when the ControlItem was select the event is 
        /// </summary>
        /// <param name="pfdc">IFileDialogCustomize</param>
        /// <param name="dwIDCtl">int ControlID</param>
        /// <param name="dwIDItem">int ControlItemID</param>
        public virtual void OnItemSelected(IFileDialogCustomize pfdc, int dwIDCtl, int dwIDItem)
        {
        }

        /// <summary>
        /// when the ControlItem was Clicked the event is 
        /// </summary>
        /// <param name="pfdc">IFileDialogCustomize</param>
        /// <param name="dwIDCtl">int ControlID</param>
        public virtual void OnButtonClicked(IFileDialogCustomize pfdc, int dwIDCtl)
        {
        }

        /// <summary>
        /// when the  Check Button Was toggled the event is 
        /// </summary>
        /// <param name="pfdc">IFileDialogCustomize</param>
        /// <param name="dwIDCtl">int ControlID</param>
        /// <param name="bChecked">Checked</param>
        public virtual void OnCheckButtonToggled(IFileDialogCustomize pfdc, int dwIDCtl, bool bChecked)
        {
        }

        /// <summary>
        /// when the Control Activate the event is 
        /// </summary>
        /// <param name="pfdc">IFileDialogCustomize</param>
        /// <param name="dwIDCtl">int ControlID</param>
        public virtual void OnControlActivating(IFileDialogCustomize pfdc, int dwIDCtl)
        {
        }

        /// <summary>
        /// Release unmanaged resources.
        /// </summary>
        public void Dispose()
        {
            // Events are detached before the COM object is released. Unadvise needs a live object.
            FileDialog.Unadvise(this.FileDialogEventsCookie);
            Marshal.FinalReleaseComObject(FileDialog);
            // Everything is released once, so the finalizer must not run again.
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// make your Custom FileOpenDialog form this Class.
    /// </summary>
    public class CustomFileOpenDialog : CustomFileDialog
    {

        /// <summary>
        /// FileOpenDialog
        /// </summary>
        public IFileOpenDialog FileOpenDialog
        {
            get { return (IFileOpenDialog)this.FileDialog; }
        }

        /// <summary>
        /// CustomFileOpenDialog
        /// </summary>
        public CustomFileOpenDialog() : base((IFileDialog)new CLSID_FileOpenDialog()) { }

        /// <summary>
        /// GetResulet Method
        /// </summary>
        /// <returns>ResultString</returns>
        public string GetResult()
        {
            List<string> results = this.GetResults();
            // Returns the first selected path, or an empty string when nothing was selected.
            if (results.Count > 0) return results[0];
            return string.Empty;
        }

        /// <summary>
        /// GetResulet Method
        /// </summary>
        /// <returns>ResultString</returns>
        public List<string> GetResults()
        {
            List<string> reslut = new List<string>();
            IShellItemArray items = null;
            this.FileOpenDialog.GetResults(out items);
            uint count = 0;
            items.GetCount(out count);
            string name = string.Empty;
            for (uint i = 0; i < count; i++)
            {
                IShellItem item = null;
                items.GetItemAt(i, out item);
                // FILESYSPATH yields a file system path for each item, one entry per selected
                // item, in dialog order.
                item.GetDisplayName(SIGDN.FILESYSPATH, out name);
                reslut.Add(name);
            }
            return reslut;
        }
    }
    /// <summary>
    /// make your Custom FileSaveDialog from this Class.
    /// </summary>
    public class CustomFileSaveDialog : CustomFileDialog
    {
        /// <summary>
        /// FileSaveDialog
        /// </summary>
        public IFileSaveDialog FileSaveDialog
        {
            get { return (IFileSaveDialog)this.FileDialog; }
        }

        /// <summary>
        /// CustomFileSaveDialog
        /// </summary>
        public CustomFileSaveDialog() : base((IFileDialog)new CLSID_FileSaveDialog()) { }
    }
}
