/*
 * Exposes the document-format dialogs through the DialogsComIface contract under a fixed COM Guid.
 * Each entry point shows a modal form, copies the user's choices into ref parameters, and reports
 * errors through its boolean result instead of throwing. The result is false when the dialog
 * completes or is cancelled, and true when an exception occurs, with errorMsg holding the
 * innermost exception's message. Instance methods style their forms with the shared _ngMenuControl
 * field, whose colours InitializeComClass sets. The static OpenDocumentFormatSelectionScreen
 * builds and styles its own NGMenus with the same values.
 */
using System;
using System.Drawing;
using System.Runtime;
using System.Windows.Forms;
using GalraNo.Epm.Components.Security;
using GalraNo.EMR.Dialogs.Documents;
using GalraNo.Controls;
using GalraNo.Erx;
using GalraNo.Shared.UserSecurity;

namespace GalraNo.EMR.Dialogs
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// This fixed Guid identifies the class to COM clients, so changing it breaks existing
    /// registrations.
    /// </summary>
    [Guid("3143BD9A-8E29-4148-92BC-710F4F818646")]
    public class DialogsComIfaceClass : DialogsComIface
    {
        /// <summary>
        /// Created in InitializeComClass and passed to Permissions, which is then stored in the
        /// static GlobalSettings.GroupPermissions.
        /// </summary>
        private ZENREROUserAccessToken _userAccess;
        /// <summary>
        /// Constructed with default settings when the object is created and styled in
        /// InitializeComClass. It is passed by ref to each instance dialog's Attach, so Attach can
        /// replace the object this field holds.
        /// </summary>
        private NGMenus _ngMenuControl = new NGMenus();
        #region Private Members

        /// <summary>
        /// Creates the user access token and group permissions, then styles the shared menu
        /// control. Any failure is rethrown as one exception, with the original kept as its
        /// InnerException.
        /// </summary>
        private void InitializeComClass()
        {
            try
            {
                #region ERx Workspace initialization


                _userAccess = new ZENREROUserAccessToken();

                
                // The token must be assigned first; otherwise Permissions would receive null.
                GlobalSettings.GroupPermissions = new Permissions(this._userAccess);
                #endregion

                #region Menu configuration
                _ngMenuControl.CheckBoxColor = Color.FromArgb(255, 192, 111);
                _ngMenuControl.DarkCheckBoxColor = Color.FromArgb(254, 128, 62);
                _ngMenuControl.MainColor = SystemColors.Control;
                _ngMenuControl.MenuBgColor = Color.White;
                _ngMenuControl.MenuDarkColor = SystemColors.ActiveCaption;
                _ngMenuControl.MenuDarkColor2 = SystemColors.Control;
                _ngMenuControl.MenuLightColor = SystemColors.Control;
                _ngMenuControl.MenuLightColor2 = SystemColors.Control;
                _ngMenuControl.PictureAreaSize = 24;
                _ngMenuControl.SelectionColor = SystemColors.InactiveCaptionText;
                _ngMenuControl.TextColor = SystemColors.MenuText;
                _ngMenuControl.TextDisabledColor = SystemColors.GrayText;
                // The size of 11 is in world units rather than points, so the drawn size follows
                // the graphics transform.
                _ngMenuControl.TextFont = new Font("Tahoma", 11, FontStyle.Regular, GraphicsUnit.World);
                #endregion
            }
            catch (Exception e)
            {
                throw new Exception("Fail to initialize Dialogs Com class.", e);
            }
        }

        #endregion

        #region DialogsComIface Members

        /// <summary>
        /// API to open the Document Format Open EMR File form and return selected document information
        /// </summary>
        public bool DoDocumentFormatGeneration(ref int selectedFileCount, ref string[] selectedFileIds, ref string[] selectedFilenames, ref string selectedGenerator, ref string selectedPrinter, ref string errorMsg)
        {
            try
            {
                DocumentFormatOpenForm openForm = new DocumentFormatOpenForm();
                // Multi-select is on here, so selectedFileIds can hold several ids; the template
                // selection below asks for a single one.
                openForm.AllowMultiSelect = true;
                openForm.Attach(ref _ngMenuControl);

                DialogResult result = openForm.ShowDialog();
                if (result == DialogResult.OK)
                {
                    // return documents to use with document formatting request
                    selectedFileIds = openForm.SelectedDocuments;
                    selectedFilenames = openForm.SelectedDocumentNames;
                    // The count is taken from the id array only.
                    selectedFileCount = selectedFileIds.Length;

                    // return generator information to use with document formatting request
                    selectedGenerator = openForm.SelectedGenerator;
                    selectedPrinter = openForm.SelectedPrinter;
                }
                else
                {
                    // indicate that no selection was made, i.e. canceled by user
                    selectedFileCount = 0;
                }
                // OK and cancel both return false, and callers tell them apart by
                // selectedFileCount. On cancel it is 0 and the other ref values keep what the
                // caller passed in.
                return false;
            }
            catch (Exception ex)
            {
                // If exception A wraps B, which wraps C, the loop stops at C and C's message is
                // returned.
                Exception tmpEx = ex;
                while (tmpEx.InnerException != null)
                {
                    tmpEx = tmpEx.InnerException;
                }
                errorMsg = tmpEx.Message;
                return true;
            }
        }


        /// <summary>
        /// Static variant that can be called without an instance. It uses the same dialog and
        /// return convention and also returns the four DocSettings flags for offline, save, print
        /// and NextMD. It styles a local NGMenus, so it does not depend on InitializeComClass
        /// having run.
        /// </summary>
        public static bool OpenDocumentFormatSelectionScreen(
            ref int selectedFileCount,
            ref string[] selectedFileIds,
            ref string[] selectedFilenames,
            ref string selectedGenerator,
            ref string selectedPrinter,
            ref string errorMsg, 
            ref bool bOffline,
            ref bool bSave,
            ref bool bPrint,
            ref bool bNextMD)
        {
            try
            {
                DocumentFormatOpenForm openForm = new DocumentFormatOpenForm();
                openForm.AllowMultiSelect = true;
                NGMenus ngMenuControl = new NGMenus();
                ngMenuControl.CheckBoxColor = Color.FromArgb(255, 192, 111);
                ngMenuControl.DarkCheckBoxColor = Color.FromArgb(254, 128, 62);
                ngMenuControl.MainColor = SystemColors.Control;
                ngMenuControl.MenuBgColor = Color.White;
                ngMenuControl.MenuDarkColor = SystemColors.ActiveCaption;
                ngMenuControl.MenuDarkColor2 = SystemColors.Control;
                ngMenuControl.MenuLightColor = SystemColors.Control;
                ngMenuControl.MenuLightColor2 = SystemColors.Control;
                ngMenuControl.PictureAreaSize = 24;
                ngMenuControl.SelectionColor = SystemColors.InactiveCaptionText;
                ngMenuControl.TextColor = SystemColors.MenuText;
                ngMenuControl.TextDisabledColor = SystemColors.GrayText;
                ngMenuControl.TextFont = new Font("Tahoma", 11, FontStyle.Regular, GraphicsUnit.World);
                openForm.Attach(ref ngMenuControl);

                DialogResult result = openForm.ShowDialog();


                if (result == DialogResult.OK)
                {
                    // return documents to use with document formatting request
                    selectedFileIds = openForm.SelectedDocuments;
                    selectedFilenames = openForm.SelectedDocumentNames;
                    selectedFileCount = selectedFileIds.Length;

                    // return generator information to use with document formatting request
                    selectedGenerator = openForm.SelectedGenerator;
                    selectedPrinter = openForm.SelectedPrinter;

                    // These flags are written only on OK; on cancel they keep the caller's values.
                    bOffline = openForm.DocSettings.Offline;
                    bSave = openForm.DocSettings.Save;
                    bPrint = openForm.DocSettings.Print;
                    bNextMD = openForm.DocSettings.NextMD;
                }
                else
                {
                    // indicate that no selection was made, i.e. canceled by user
                    selectedFileCount = 0;
                }
                return false;
            }
            catch (Exception ex)
            {
                Exception tmpEx = ex;
                while (tmpEx.InnerException != null)
                {
                    tmpEx = tmpEx.InnerException;
                }
                errorMsg = tmpEx.Message;
                return true;
            }
        }



        /// <summary>
        /// API to open the Document Format Select Format Template form and return selected document information
        /// </summary>
        public bool DoDocumentFormatTemplateSelection(ref int selectedFileCount, ref string[] selectedFileIds, ref string[] selectedFilenames, ref string selectedGenerator, ref string selectedPrinter, ref bool bGenerateOption, ref bool bPrintOption, ref bool bSaveOption, ref string errorMsg)
        {
            // Shows the template picker with single selection. On OK it also returns the form's
            // generate, print and save triggers. Cancel and errors follow the same convention as
            // DoDocumentFormatGeneration.
            try
            {
                DocumentSelectFormatTemplateForm openForm = new DocumentSelectFormatTemplateForm();
                openForm.AllowMultiSelect = false;
                openForm.Attach(ref _ngMenuControl);
                DialogResult result = openForm.ShowDialog();
                if (result == DialogResult.OK)
                {
                    // return documents to use with document formatting request
                    selectedFileIds = openForm.SelectedDocuments;
                    selectedFilenames = openForm.SelectedDocumentNames;
                    selectedFileCount = selectedFileIds.Length;

                    // return generator information to use with document formatting request
                    selectedGenerator = openForm.SelectedGenerator;
                    selectedPrinter = openForm.SelectedPrinter;

                    // The three option flags are set only on OK; on cancel they keep the caller's
                    // values.
                    bGenerateOption = openForm.TriggerGenerate;
                    bPrintOption = openForm.TriggerPrint;
                    bSaveOption = openForm.TriggerSave;
                }
                else
                {
                    // indicate that no selection was made, i.e. canceled by user
                    selectedFileCount = 0;
                }
                return false;
            }
            catch (Exception ex)
            {
                // Unwraps to the innermost exception, as in the other entry points, so errorMsg
                // describes the root failure.
                Exception tmpEx = ex;
                while (tmpEx.InnerException != null)
                {
                    tmpEx = tmpEx.InnerException;
                }
                errorMsg = tmpEx.Message;
                return true;
            }
        }

        #endregion
    }
}
