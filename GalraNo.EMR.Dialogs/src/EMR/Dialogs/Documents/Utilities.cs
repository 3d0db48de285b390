/*
 * Static helpers for the document dialogs. They cover Windows Forms file, folder and document
 * pickers; name validation against a length limit and forbidden characters; permission checks;
 * zero-padding of numeric ids; and extraction of a stored document to disk. Pickers return the
 * DialogResult and write the selection to their ref parameter only on OK. Validators throw
 * Exception at the first problem, while the Can* checks return false and show a message box unless
 * bSilent is true. Document and macro checks query GlobalSettings.GroupPermissions with system
 * scope "S", while export and import use operation permissions.
 */
using System;
using System.Windows.Forms;
using GalraNo.Controls;

namespace GalraNo.EMR.Dialogs.Documents
{
	public class Utilities
	{
		/// <summary>
		/// The values are set explicitly from 0 to 7; validation in MacroInfo and PropertyMacroInfo
		/// branches on MT_STANDARD, MT_FM and MT_PROPERTY.
		/// </summary>
		public enum MacroType
		{
			MT_UNKNOWN		= 0,
			MT_STANDARD		= 1,
			MT_FM			= 2,
			MT_SUMMARY		= 3,
			MT_BEGIN		= 4,
			MT_END			= 5,
			MT_HARDCODED    = 6,
			MT_PROPERTY		= 7,
		} ;

		/// <summary>
		/// Shows a folder browser with the given prompt and starting folder. sSelectedFolder is set
		/// only on OK and otherwise keeps the value passed in. Any exception is rethrown wrapped,
		/// with the original as the inner exception.
		/// </summary>
		public static DialogResult DoFolderSelectDialog(ref string sSelectedFolder, string sMessage, string sSelectedPath)
		{
			try
			{
                FolderBrowserDialog f = new FolderBrowserDialog();

				f.Description = sMessage;
				f.ShowNewFolderButton = true;
				// Only an empty string triggers the fallback to the root of drive C; any other
				// value is used as given.
				f.SelectedPath = (sSelectedPath == string.Empty) ? "c:\\" : sSelectedPath;

				DialogResult result = f.ShowDialog();

				if (result == DialogResult.OK)
					sSelectedFolder = f.SelectedPath;

				return result;
			}
			catch(Exception e)
			{
				throw new Exception("Fail to bring up folder selection dialog.", e);
			}
		}

		/// <summary>
		/// Single-file image picker that starts in GlobalSettings.ImageDirectory. Because
		/// Multiselect is false, the array set on OK holds one path.
		/// </summary>
		public static DialogResult DoImageFileDialog(ref string[] selectedFiles)
		{
			try
			{
                OpenFileDialog OpenIFileDialog = new OpenFileDialog();

				OpenIFileDialog.CheckFileExists = true;
				OpenIFileDialog.Multiselect = false;
				OpenIFileDialog.ShowReadOnly = false;
                OpenIFileDialog.InitialDirectory = GlobalSettings.ImageDirectory;
                // The filter is a list of display label and pattern pairs separated by '|'. The
                // first pair lists every image pattern together, and the last pair allows any
                // file.
                OpenIFileDialog.Filter = "All Image Types (*.bmp;*.gif;*.pcx;*.tga;*.tif;*.wmf;*.emf;*.jpg;*.jpeg*;*.jiff;*.jpe;*.png;*.dib;*.rle;*.bmz;*.gfa;*.emz;*.wmz;*.pcz;*.cdr;*.cgm;*.eps;*.pct;*.pict;*.wpg)"
                    + "|*.bmp;*.gif;*.pcx;*.tga;*.tif;*.wmf;*.emf;*.jpg;*.jpeg*;*.jiff;*.jpe;*.png;*.dib;*.rle;*.bmz;*.gfa;*.emz;*.wmz;*.pcz;*.cdr;*.cgm;*.eps;*.pct;*.pict;*.wpg"
                    + "|Compressed Windows Enhanced Metafile (*.emz)|*.emz"
                    + "|Compressed Windows Metafile (*.wmz)|*.wmz"
                    + "|Compressed Macintosh PICT (*.pcz)|*.pcz"
                    + "|Computer Graphics Metafile (*.cgm)|*.cgm"
                    + "|CorelDraw (*.cdr)|*.cdr"
                    + "|Encapsulated PostScript (*.eps)|*.eps"
					+ "|Enhanced Metafile (*.emf)|*.emf"
                    + "|Graphics Interchange Format (*.gif;*.gfa)|*.gif;*.gfa"
                    + "|JPEG File Interchange Format (*.jpg;*.jpeg*;*.jiff;*.jpe)|*.jpg;*.jpeg*;*.jiff;*.jpe"
                    + "|Macintosh PICT (*.pct;*.pict)|*.pct;*.pict"
                    + "|Metafile (*.wmf)|*.wmf"
                    + "|Portable Network Graphics (*.png)|*.png"
					+ "|Tag Image File Format (*.tif;*.tiff)|*.tif;*.tiff"
                    + "|Windows Bitmap (*.bmp;*.dib;*.rle;*.bmz)|*.bmp;*.dib;*.rle;*.bmz"
                    + "|WordPerfect Graphics (*.wpg)|*.wpg"
                    + "|All Files (*.*)|*.*";

				// FilterIndex is 1-based, so this selects the combined image-types entry.
				OpenIFileDialog.FilterIndex = 1;

				DialogResult result = OpenIFileDialog.ShowDialog();

				if (result == DialogResult.OK)
				{
					selectedFiles = OpenIFileDialog.FileNames;
				}
				return result;
			}
			catch(Exception e)
			{
				throw new Exception("Fail to bring up file image dialog.", e);
			}
		}

		// Simplify to allow dialog selection of documents
		public static DialogResult DoDocumentSelectDialog(ref string[] selectedFiles)
		{
			try
			{
                // Uses the application's own document picker with multiple selection, attached to
                // the global menu control. On OK, selectedFiles receives its SelectedDocuments.
                DocumentSelectForm documentSelectForm = new DocumentSelectForm();

				documentSelectForm.AllowMultiSelect = true;

				NGMenus menus = GlobalSettings.MenuControl;

				documentSelectForm.Attach(ref menus);

				DialogResult result = documentSelectForm.ShowDialog();

				if (result == DialogResult.OK)
				{
                    selectedFiles = documentSelectForm.SelectedDocuments;
				}
				return result;
			}
			catch(Exception e)
			{
				throw new Exception("Fail to bring up document selection dialog.", e);
			}
		}

		// Simplify to allow dialog selection of documents
		public static DialogResult DoImportDocumentDialog(ref string[] selectedFiles)
		{
			try
			{
                // Multi-file picker for .ndx import files that starts in
                // GlobalSettings.DocumentImportDirectory. On OK, selectedFiles receives every
                // chosen path.
                OpenFileDialog OpenIFileDialog = new OpenFileDialog();

				OpenIFileDialog.CheckFileExists = true;
				OpenIFileDialog.Multiselect = true;
				OpenIFileDialog.ShowReadOnly = false;
                OpenIFileDialog.InitialDirectory = GlobalSettings.DocumentImportDirectory;

                OpenIFileDialog.Filter = "GalraNo Document Import Format (*.ndx)|*.ndx";

				OpenIFileDialog.FilterIndex = 1;

				DialogResult result = OpenIFileDialog.ShowDialog();

				if (result == DialogResult.OK)
				{
                    selectedFiles = OpenIFileDialog.FileNames;
				}

				return result;
			}
			catch(Exception e)
			{
				throw new Exception("Fail to bring up file import dialog.", e);
			}
		}

		/// <summary>
		/// Rejects a null or empty name, then one longer than GlobalSettings.MaxFilenameLength,
		/// then any forbidden character, labelling the item as "Name" in the message.
		/// </summary>
		public static void ValidateFilename(string sFilename)
		{
			if (sFilename == null || sFilename.Length == 0)
				throw new Exception("Name has zero length.");

			if (sFilename.Length > GlobalSettings.MaxFilenameLength)
				throw new Exception("Name length exceeds the max length supported by this application.");

			ValidateStringCharacters("Name", sFilename);
		}

		/// <summary>
		/// Runs the same three checks using GlobalSettings.MaxMacroNameLength and the label "Macro
		/// name". MacroInfo.Validate and PropertyMacroInfo.Validate call this first.
		/// </summary>
		public static void ValidateMacroName(string sName)
		{
			if (sName == null || sName.Length == 0)
				throw new Exception("Macro name has zero length.");

			if (sName.Length > GlobalSettings.MaxMacroNameLength)
				throw new Exception("Macro name length exceeds the max length supported by this application.");

			ValidateStringCharacters("Macro name", sName);
		}

		/// <summary>
		/// Scans left to right and throws on the first of 17 forbidden characters, naming both the
		/// item and the character. For example, "A#B&amp;C" checked as "Category" reports only '#'.
		/// An empty string passes, and a null string throws on Length, so callers test for empty
		/// before calling.
		/// </summary>
		public static void ValidateStringCharacters(string sItemName, string sString)
		{
			char c;

			string s = sString;

			for (int i = 0; i < s.Length; i++)
			{
				c = s[i];

				// The switch has no default, so every other character passes, including spaces and
				// non-ASCII letters.
				switch (c)
				{
					case '<' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '>' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case ':' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '/' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '|' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '?' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '\\' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '"' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '\'' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '*' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '#' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '%' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '&' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '+' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '{' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '}' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
					case '@' : throw new Exception(sItemName + " cannot contain the special character \"" + c + "\".");
				}
			}
		}

		/// <summary>
		/// Needs view permission on both DOCUMENTS_AllDocuments (30) and DOCUMENTS_DocumentBuilder
		/// (40) in system scope. It returns false at the first one missing, after an optional
		/// message.
		/// </summary>
		public static bool CanViewDocument(DocumentInfo dInfo, bool bSilent)
		{
			if (GlobalSettings.GroupPermissions.GetViewPermission("S", (int)Permissions.DOCUMENTS_AllDocuments) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to view documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetViewPermission("S", (int)Permissions.DOCUMENTS_DocumentBuilder) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to view documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

            return true;
		}

		/// <summary>
		/// Makes the same pair of checks as CanViewDocument, but for delete permission.
		/// </summary>
		public static bool CanDeleteDocument(DocumentInfo dInfo, bool bSilent)
		{
			if (GlobalSettings.GroupPermissions.GetDeletePermission("S", (int)Permissions.DOCUMENTS_AllDocuments) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to delete documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetDeletePermission("S", (int)Permissions.DOCUMENTS_DocumentBuilder) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to delete documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

            return true;
		}

		/// <summary>
		/// Makes the same checks as CanDeleteDocument; only the message text refers to macros.
		/// </summary>
		public static bool CanDeleteMacro(bool bSilent)
		{
			if (GlobalSettings.GroupPermissions.GetDeletePermission("S", (int)Permissions.DOCUMENTS_AllDocuments) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to delete macros.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetDeletePermission("S", (int)Permissions.DOCUMENTS_DocumentBuilder) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to delete macros.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

            return true;
		}

		/// <summary>
		/// A read-only current document blocks insertion before any permission is checked, and that
		/// check is skipped when there is no current document. Update permission is then required
		/// for DocumentBuilder and AllDocuments, in that order.
		/// </summary>
		public static bool CanInsertMacro(bool bSilent)
		{
			if (GlobalSettings.CurrentDocument != null && GlobalSettings.CurrentDocument.ReadOnly)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("Read-only documents cannot be modified.",
                        GlobalSettings.ApplicationTitle,
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetUpdatePermission("S", (int)Permissions.DOCUMENTS_DocumentBuilder) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to insert macros into documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetUpdatePermission("S", (int)Permissions.DOCUMENTS_AllDocuments) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to insert macros into documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			return true;
		}

		/// <summary>
		/// Makes the same checks as CanInsertMacro but tests AllDocuments before DocumentBuilder.
		/// Both are required and the messages are the same, so the order only decides which check
		/// fails first.
		/// </summary>
		public static bool CanModifyDocument(bool bSilent)
		{
			if (GlobalSettings.CurrentDocument != null && GlobalSettings.CurrentDocument.ReadOnly)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("Read-only documents cannot be modified.",
                        GlobalSettings.ApplicationTitle,
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetUpdatePermission("S", (int)Permissions.DOCUMENTS_AllDocuments) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to modify documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetUpdatePermission("S", (int)Permissions.DOCUMENTS_DocumentBuilder) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to modify documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}
			
			return true;
		}

		/// <summary>
		/// Makes the same read-only and update checks as CanInsertMacro, with messages about
		/// saving.
		/// </summary>
		public static bool CanUpdateDocument(bool bSilent)
		{
			if (GlobalSettings.CurrentDocument != null && GlobalSettings.CurrentDocument.ReadOnly)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("This document is read-only and cannot be saved.",
                        GlobalSettings.ApplicationTitle,
                        MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetUpdatePermission("S", (int)Permissions.DOCUMENTS_DocumentBuilder) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to save documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			if (GlobalSettings.GroupPermissions.GetUpdatePermission("S", (int)Permissions.DOCUMENTS_AllDocuments) == false)
			{
                if (bSilent == false)
                {
                    MessageBox.Show("You do not have permission to save documents.",
                        GlobalSettings.ApplicationTitle, MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                }
                return false;
			}

			return true;
		}

		/// <summary>
		/// Export rights are an operation permission (index 48) with no scope token.
		/// </summary>
		public static bool CanExportDocuments(bool bSilent)
		{
			if (GlobalSettings.GroupPermissions.GetOperationPermission((int)Permissions.DOCUMENTS_Export) == false)
			{
				if (bSilent == false)
				{
					MessageBox.Show("You do not have permission to export documents.", GlobalSettings.ApplicationTitle, 
						MessageBoxButtons.OK, MessageBoxIcon.Error);
					
				}
                return false;
			}

			return true;
		}


		/// <summary>
		/// Import rights use operation permission index 49.
		/// </summary>
		public static bool CanImportDocuments(bool bSilent)
		{
			if (GlobalSettings.GroupPermissions.GetOperationPermission((int)Permissions.DOCUMENTS_Import) == false)
			{
				if (bSilent == false)
				{
					MessageBox.Show("You do not have permission to import documents.", GlobalSettings.ApplicationTitle, 
						MessageBoxButtons.OK, MessageBoxIcon.Error);
					
				}
                return false;
			}

			return true;
		}

		/// <summary>
		/// Left-pads a numeric id with zeros to six characters. For "42", the width-6 format gives
		/// four spaces followed by 42, and replacing the spaces yields "000042". Ids longer than
		/// five characters are returned unchanged, numeric or not. A null or empty id throws. A
		/// short non-numeric id makes Convert.ToInt32 throw FormatException, which propagates
		/// through the catch.
		/// </summary>
		public static string PadMacroId(string macroId)
		{
			try
			{
				if (macroId == null || macroId.Length == 0)
					throw new Exception("Invalid macro id found.");

				if (macroId.Length > 5)
					return macroId;

				string sTemp = string.Format("{0,6:D}", Convert.ToInt32(macroId));
				string sId = sTemp.Replace(' ','0');

				return sId;
			}
			catch(Exception e)
			{
				throw e;
			}
		}

		/// <summary>
		/// Pads the same way as PadMacroId, so "7" becomes "000007". An empty string reaches
		/// Convert.ToInt32 and throws FormatException, and a null throws on Length.
		/// </summary>
		public static string PadFieldId(string fieldId)
		{
			try
			{
				if (fieldId.Length > 5)
					return fieldId;

				string sTemp = string.Format("{0,6:D}", Convert.ToInt32(fieldId));
				string sId = sTemp.Replace(' ','0');

				return sId;
			}
			catch(Exception e)
			{
				throw e;
			}
		}

		/// <summary>
		/// Writes a stored document's blob to a file in the given directory and returns the file
		/// name that StoreBlobToFile reports. When dInfo.Loaded is false, the document is locked
		/// for the write and unlocked afterwards. When Loaded is true, it looks up the user in
		/// LockedBy and takes no lock.
		/// </summary>
		public static string UnBlobDocumentToDisk(string documentId, string directory)
		{
			try
			{
				DatabaseHelper dbHelper = new DatabaseHelper();
				DocumentInfo dInfo = dbHelper.GetDocumentInfo(documentId);

				// Records whether this call took the lock, so that only a lock taken here is
				// released.
				bool bUnlock = false;

				if (dInfo.Loaded == true)
				{
					string sUserId = string.Empty;
					string sFirstName = string.Empty;
					string sLastName = string.Empty;

					dbHelper.GetUserInfo(dInfo.LockedBy.ToString(), ref sUserId, ref sFirstName, ref sLastName);
				}
				else
				{
					bUnlock = true;
					dbHelper.LockDocument(dInfo.Id);
				}

				// If this throws, a lock taken above is still released.
				string sFilename;
				try
				{
					sFilename = dbHelper.StoreBlobToFile(dInfo.Id, directory);
				}
				finally
				{
					if (bUnlock == true)
						dbHelper.UnLockDocument(dInfo.Id);
				}

				return sFilename;
			}
			catch(Exception e)
			{
				throw e;
			}
		}
	}
}
