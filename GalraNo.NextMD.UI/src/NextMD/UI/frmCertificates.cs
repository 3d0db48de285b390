/*
 * Provides the window for editing a practice's certificate records. Each UI handler changes the
 * CertificateEntity selected in the list box and then raises one of the
 * IPresenterCertificateMaster events. The form's own setters, such as Certificates, CurrentNode,
 * CertPurpose and CurrentStatus, let whoever holds the form fill its controls. The constructor
 * gives a CertificateMasterModel this form and a session copy, but only when the current practice
 * has an Id. Secrets are stored on the entity through NGEncrypt, and a gzip tar bundle can fill
 * the P12 file, PEM file and credentials in one step. Closing asks about unsaved changes based on
 * the Dirty flag, which the CurrentStatus setter keeps.
 */
#region

using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Security.Cryptography.X509Certificates;
using System.Windows.Forms;
using ICSharpCode.SharpZipLib.GZip;
using ICSharpCode.SharpZipLib.Tar;
using GalraNo.Core.Cryptography;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Models;

#endregion

namespace GalraNo.NextMD.UI
{

    /// <summary>
    /// View half of a view/model pair: it implements the certificate presenter interface for the
    /// model and the message interface for prompts. Most handlers read the selected item as a
    /// CertificateEntity, so the list box must hold only entities of that type.
    /// </summary>
    internal class frmCertificates : FormBase, IPresenterCertificateMaster, IPresenterMessage
    {
        private PracticesDataModel m_DataModel;
        /// <summary>
        /// Created in the constructor with this form as its view, and left null when the current
        /// practice has no Id.
        /// </summary>
        private CertificateMasterModel m_certModel;
        /// <summary>
        /// Backing store for CurrentNode. It is only replaced with non-null values.
        /// </summary>
        private CertificateEntity m_currentNode;
        private bool m_IsLoading;
        private frmValidationErrors ErrorsWindow;
        /// <summary>
        /// Set to true by ShowMessage. FormClosing reads it after a save to decide whether the
        /// close may go on.
        /// </summary>
        private bool m_CloseForm;

        /// <summary>
        /// InitializeComponent must run before SetupView, because SetupView attaches handlers to
        /// the controls it creates. The form subscribes its own empty handlers so that nine of the
        /// events have a subscriber from the start, and the null checks in the UI handlers then
        /// pass. OnCertificateNodeAdded and OnCertificatePurposeChanged get no such handler, so
        /// their code runs only if something else subscribes.
        /// </summary>
        public frmCertificates()
        {
            InitializeComponent();
            OnCertificateNodeSaved += frmCertificates_OnCertificateNodeSaved;
            OnCertificateNodeSelected += frmCertificates_OnCertificateNodeSelected;
            OnCertificateP12FileAdded += frmCertificates_OnCertificateP12FileAdded;
            OnCertificateP12PasswordChanged += frmCertificates_OnCertificateP12PasswordChanged;
            OnCertificatePEMFileAdded += frmCertificates_OnCertificatePEMFileAdded;
            OnUserNameChanged += frmCertificates_OnUserNameChanged;
            OnPasswordChanged += frmCertificates_OnPasswordChanged;
            OnCertificateNameChanged += frmCertificates_OnCertificateNameChanged;
            OnCertificateDeleted += frmCertificates_OnCertificateDeleted;
            SetupView();
            // Copies the current practice and user into a new session object that is handed to the
            // model by reference.
            var session = new NextMDSessionGlobals
            {
                CurrentPractice = Session.CurrentPractice,
                CurrentUser = Session.CurrentUser
            };
            // With an empty practice Id no model is built, and the events reach only the form's
            // empty handlers.
            if(!string.IsNullOrEmpty(Session.CurrentPractice.Id))
            m_certModel = new CertificateMasterModel(this, ref session);
            FormClosing += frmCertificates_FormClosing;
            // Reset after the model is built, so any status the model sets during construction
            // still leaves the form clean.
            Dirty = false;
        }

        /// <summary>
        /// False when the last status passed to CurrentStatus was "READY" in any letter case, and
        /// true for any other status. FormClosing reads it.
        /// </summary>
        public bool Dirty { get; set; }

        /// <summary>
        /// Several controls share handlers. The menu item, the toolbar button and the context menu
        /// item all add a certificate. The context menu item, the Actions menu item and the hidden
        /// button all delete. The toolbar button and the menu item both save.
        /// </summary>
        private void SetupView()
        {
            m_AbtnAddNew.Click += AddNewCertificate_Command;
            m_btnAddNew.Click += AddNewCertificate_Command;
            m_mnuAddCertificate.Click += AddNewCertificate_Command;
            m_mnuDeleteCertificate.Click += DeleteCertificate;
            m_mnuDelete.Click += DeleteCertificate;
            m_btnSave.Click += m_btnSave_Click;
            m_mnuSave.Click += m_btnSave_Click;
            m_txtCertificateName.LostFocus += m_txtCertificateName_LostFocus;
            m_txtCertificateP12InstallPwd.LostFocus += m_txtCertificateP12InstallPwd_LostFocus;
            m_txtUserName.LostFocus += m_txtUserName_LostFocus;
            m_txtPassword.LostFocus += m_txtPassword_LostFocus;
            m_btnZipFile.Click += m_btnZipFile_Click;
            m_btnP12File.Click += m_btnP12File_Click;
            m_btnPEMFile.Click += m_btnPEMFile_Click;
            m_lstCertificates.SelectedValueChanged += m_lstCertificates_SelectedValueChanged;
            m_btnDelete.Click += DeleteCertificate;
            m_cboCertificatePurpose.SelectionChangeCommitted += m_cboCertificatePurpose_SelectionChangeCommitted;
            m_AbtnExit.Click += m_AbtnExit_Click;
        }
        private void m_AbtnExit_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Combo box index i maps to enum value i+1, so choosing "CDSC" (index 1) stores
        /// (CertificatePurpose)2. The CertPurpose setter does the reverse. The entity is updated
        /// only when OnCertificatePurposeChanged has a subscriber.
        /// </summary>
        private void m_cboCertificatePurpose_SelectionChangeCommitted(object sender, EventArgs e)
        {
            if (m_lstCertificates.SelectedIndex >= 0 && OnCertificatePurposeChanged != null)
            {
                ((CertificateEntity)m_lstCertificates.SelectedItem).CertPurpose = (CertificatePurpose)(m_cboCertificatePurpose.SelectedIndex + 1);
                OnCertificatePurposeChanged((CertificateEntity)m_lstCertificates.SelectedItem, null);
            }
        }

        /// <summary>
        /// Deleting only sets IsDeleted and raises the event. The entity stays in the list box
        /// unless a subscriber removes it.
        /// </summary>
        private void DeleteCertificate(object sender, EventArgs e)
        {
            if (m_lstCertificates.SelectedIndex < 0)
            {
                MessageBox.Show("Please select a certificate to delete", "Please select a certificate",
                    MessageBoxButtons.OK, MessageBoxIcon.Information);
                return;
            }

            if (OnCertificateDeleted != null)
            {
                ((CertificateEntity)m_lstCertificates.SelectedItem).IsDeleted = true;
                OnCertificateDeleted((CertificateEntity)m_lstCertificates.SelectedItem, null);
            }
        }

        /// <summary>
        /// Passes the selected item as it is, which is null when the list has no selection.
        /// </summary>
        private void m_lstCertificates_SelectedValueChanged(object sender, EventArgs e)
        {
            if (OnCertificateNodeSelected != null)
            {
                OnCertificateNodeSelected((CertificateEntity)m_lstCertificates.SelectedItem);
            }
        }

        /// <summary>
        /// The text box keeps the plain text, and the entity gets the Blowfish-encrypted value
        /// under the password key. If nothing is selected, the cast gives null, the assignment
        /// throws, and the catch ends the handler without raising the event.
        /// </summary>
        private void m_txtPassword_LostFocus(object sender, EventArgs e)
        {
            try
            {
                if (OnPasswordChanged != null)
                {
                    ((CertificateEntity)m_lstCertificates.SelectedItem).Password = NGEncrypt.EncryptBlowFish(m_txtPassword.Text, NGEncrypt.sNG_PASSWORD_KEY);
                    OnPasswordChanged((CertificateEntity)m_lstCertificates.SelectedItem, null);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// The user name is encrypted with the user key, not the password key. Whatever decrypts it
        /// must use the same key.
        /// </summary>
        private void m_txtUserName_LostFocus(object sender, EventArgs e)
        {
            try
            {
                if (OnUserNameChanged != null)
                {
                    ((CertificateEntity)m_lstCertificates.SelectedItem).UserName = NGEncrypt.EncryptBlowFish(m_txtUserName.Text, NGEncrypt.sNG_USER_KEY);
                    OnUserNameChanged((CertificateEntity)m_lstCertificates.SelectedItem, null);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// Stored under the password key. The P12 import paths decrypt it with that key to open the
        /// file, so the two must stay paired.
        /// </summary>
        private void m_txtCertificateP12InstallPwd_LostFocus(object sender, EventArgs e)
        {
            try
            {
                if (OnCertificateP12PasswordChanged != null)
                {
                    ((CertificateEntity)m_lstCertificates.SelectedItem).CertInstallPwd =
                        NGEncrypt.EncryptBlowFish(m_txtCertificateP12InstallPwd.Text, NGEncrypt.sNG_PASSWORD_KEY);
                    OnCertificateP12PasswordChanged((CertificateEntity)m_lstCertificates.SelectedItem, null);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// The name is the list box's DisplayMember, so Refresh repaints the list to show the
        /// edited name.
        /// </summary>
        private void m_txtCertificateName_LostFocus(object sender, EventArgs e)
        {
            try
            {
                if (OnCertificateNameChanged != null)
                {
                    ((CertificateEntity)m_lstCertificates.SelectedItem).Name = m_txtCertificateName.Text;
                    m_lstCertificates.Refresh();
                    OnCertificateNameChanged((CertificateEntity)m_lstCertificates.SelectedItem, null);
                }
            }
            catch
            {
            }
        }

        /// <summary>
        /// These empty handlers exist only so the events they are attached to are never null once
        /// the constructor has run.
        /// </summary>
        private void frmCertificates_OnCertificateDeleted(CertificateEntity cert, string val)
        {

        }

        private void frmCertificates_OnCertificateNameChanged(CertificateEntity cert, string val)
        {
        }

        private void frmCertificates_OnPasswordChanged(CertificateEntity cert, string val)
        {
        }

        private void frmCertificates_OnUserNameChanged(CertificateEntity cert, string val)
        {

        }

        private void frmCertificates_OnCertificatePEMFileAdded(CertificateEntity cert, string val)
        {

        }

        private void frmCertificates_OnCertificateP12PasswordChanged(CertificateEntity cert, string val)
        {
        }

        private void frmCertificates_OnCertificateP12FileAdded(CertificateEntity cert, string val)
        {

        }

        private void frmCertificates_OnCertificateNodeSelected(CertificateEntity cert)
        {

        }

        private void frmCertificates_OnCertificateNodeSaved()
        {

        }

        /// <summary>
        /// Builds an entity with a fresh GUID Id, a default name, the current practice Id, purpose
        /// PPE and IsDirty set. The form does not add it to the list box itself. It raises
        /// OnCertificateNodeAdded and then OnCertificateNodeSelected, and finally enables the
        /// detail controls.
        /// </summary>
        protected void AddNewCertificate_Command(object sender, EventArgs e)
        {
            try
            {
                var certEntity = new CertificateEntity
                {
                    Id = Guid.NewGuid().ToString(),
                    Name = "New Certificate",
                    NxPracticeId = Session.CurrentPractice.Id
                };
                // Clears the bundle path left over from the previous certificate.
                m_txtCertificateZipFile.Text = string.Empty;
                certEntity.CertPurpose = CertificatePurpose.PPE;
                certEntity.IsDirty = true;
                if (OnCertificateNodeAdded != null)
                {
                    OnCertificateNodeAdded(certEntity);
                }
                if (OnCertificateNodeSelected != null)
                {
                    OnCertificateNodeSelected(certEntity);
                }
                EnableDisableControls(true);
            }
            catch
            {
            }
        }

        private void m_btnZipFile_Click(object sender, EventArgs e)
        {
            // The temp path is the base for the extraction folder built below.
            var folderPath = Path.GetTempPath();
            var fileName = string.Empty;
            try
            {
                m_ofdBrowse.Filter = @"GZip Files (*.gz)|*.gz";
                m_ofdBrowse.Multiselect = false;
                // FileName is reset so a cancelled dialog leaves the path empty and nothing is
                // extracted. The P12 and PEM handlers do not reset it, but return when the
                // dialog is cancelled.
                m_ofdBrowse.FileName = string.Empty;
                // The dialog result is not checked here. The emptied FileName is what stops a
                // cancelled dialog.
                m_ofdBrowse.ShowDialog();
                m_txtCertificateZipFile.Text = m_ofdBrowse.FileName;
                if (!string.IsNullOrEmpty(m_txtCertificateZipFile.Text))
                {
                    using (Stream inStream = new FileStream(m_txtCertificateZipFile.Text, FileMode.Open))
                    {
                        fileName = Path.GetFileNameWithoutExtension(m_txtCertificateZipFile.Text);
                        // The extraction folder is the temp path plus the archive name without its
                        // last extension. For example, "bundle.tar.gz" extracts to
                        // "%TEMP%bundle.tar". GetTempPath ends in a separator, so plain
                        // concatenation forms a valid path. An existing folder is cleared first,
                        // and the folder is removed after the import.
                        folderPath = folderPath + fileName;
                        // The stream is read in two layers: gzip is undone first, then the tar
                        // entries are extracted from the inflated data.
                        using (var gzipStream = new GZipInputStream(inStream))
                        {
                            using (var tarArchive = TarArchive.CreateInputTarArchive(gzipStream))
                            {
                                if (Directory.Exists(folderPath))
                                {
                                    Directory.Delete(folderPath, true);
                                }
                                Directory.CreateDirectory(folderPath);
                                tarArchive.ExtractContents(folderPath);
                            }
                        }
                    }
                    // The finally block removes the extracted folder even when the import throws.
                    // The exception then reaches the outer catch.
                    try
                    {
                        HandleZipFileContents(folderPath);
                    }
                    finally
                    {
                        Directory.Delete(folderPath, true);
                    }
                }
            }
            catch (Exception ex)
            {
                // The full exception text, stack trace included, is shown to the user.
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// A P12 file is imported only if an install password is already stored on the selected
        /// entity. Otherwise only the path text box changes. The Exportable flag is needed so the
        /// certificate can be exported again as PFX with the same password. The base64 of those
        /// bytes becomes CertRawData, and the validity dates go to both the entity and the
        /// read-only date boxes.
        /// </summary>
        private void m_btnP12File_Click(object sender, EventArgs e)
        {
            try
            {
                m_ofdBrowse.Filter = @"Personal Information Exchance (*.p12)|*.p12";
                m_ofdBrowse.Multiselect = false;
                if (m_ofdBrowse.ShowDialog() != DialogResult.OK)
                {
                    return;
                }
                m_txtCertificateP12File.Text = m_ofdBrowse.FileName;
                // With no selection the cast gives null, and the exception ends up in the message
                // box below.
                if (!string.IsNullOrEmpty(((CertificateEntity)m_lstCertificates.SelectedItem).CertInstallPwd))
                {
                    var passWord = NGEncrypt.DecryptBlowfish(((CertificateEntity)m_lstCertificates.SelectedItem).CertInstallPwd, NGEncrypt.sNG_PASSWORD_KEY);
                    var cert = new X509Certificate2(m_txtCertificateP12File.Text, passWord,
                        X509KeyStorageFlags.Exportable);
                    var certData = cert.Export(X509ContentType.Pfx, passWord);
                    var certRawData = Convert.ToBase64String(certData);
                    ((CertificateEntity)m_lstCertificates.SelectedItem).CertRawData = certRawData;
                    ((CertificateEntity)m_lstCertificates.SelectedItem).CertFileName = Path.GetFileName(m_txtCertificateP12File.Text);
                    ((CertificateEntity)m_lstCertificates.SelectedItem).CertStartDate = cert.NotBefore;
                    ((CertificateEntity)m_lstCertificates.SelectedItem).CertExpDate = cert.NotAfter;
                    // After import the box shows only the file name, matching what is stored in
                    // CertFileName.
                    m_txtCertificateP12File.Text = Path.GetFileName(m_txtCertificateP12File.Text);
                    m_txtStartDate.Text = cert.NotBefore.ToShortDateString();
                    m_txtEndDate.Text = cert.NotAfter.ToShortDateString();
                    if (OnCertificateP12FileAdded != null)
                    {
                        OnCertificateP12FileAdded((CertificateEntity)m_lstCertificates.SelectedItem, null);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }

        /// <summary>
        /// A PEM needs no password. The certificate's RawData, its encoded bytes, is stored as
        /// base64 in CertPemRawData, and the box then shows only the file name.
        /// </summary>
        private void m_btnPEMFile_Click(object sender, EventArgs e)
        {
            try
            {
                m_ofdBrowse.Filter = @"X.509 Certificate (*.pem)|*.pem";
                m_ofdBrowse.Multiselect = false;
                if (m_ofdBrowse.ShowDialog() != DialogResult.OK)
                {
                    return;
                }
                m_txtCertificatePEMFile.Text = m_ofdBrowse.FileName;
                var cert  = new X509Certificate2(m_txtCertificatePEMFile.Text);
                var certRawData = Convert.ToBase64String(cert.RawData);
                ((CertificateEntity)m_lstCertificates.SelectedItem).CertPemRawData = certRawData;
                ((CertificateEntity)m_lstCertificates.SelectedItem).CertPemFileName = Path.GetFileName(m_txtCertificatePEMFile.Text);
                m_txtCertificatePEMFile.Text = Path.GetFileName(m_txtCertificatePEMFile.Text);
                if (OnCertificatePEMFileAdded != null)
                {
                    OnCertificatePEMFileAdded((CertificateEntity)m_lstCertificates.SelectedItem, null);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
        }


        private void m_btnSave_Click(object sender, EventArgs e)
        {
            SaveCertificates();
        }

        /// <summary>
        /// Delete on the context menu is enabled only while an item is selected. Add stays enabled.
        /// </summary>
        private void m_mnuCertificate_Opening(object sender, CancelEventArgs e)
        {
            if (m_lstCertificates.SelectedItem != null)
            {
                m_mnuDeleteCertificate.Enabled = true;
            }
            else
            {
                m_mnuDeleteCertificate.Enabled = false;
            }
        }
        /// <summary>
        /// Makes two passes over the extracted folder. The first pass reads the .txt files so the
        /// P12 password is on the entity before the second pass opens any .p12 file. A .txt file
        /// whose full path contains ".p12" supplies that password, and one containing ".auth"
        /// supplies the credentials. Because the test uses the whole path, the extraction folder's
        /// name counts too. Any exception goes back to m_btnZipFile_Click, which shows it.
        /// </summary>
        private void HandleZipFileContents(string folderPath)
        {
            try
            {
                var passWord = string.Empty;
                var filePaths = Directory.GetFiles(folderPath,"*.txt");
                foreach (var filePath in filePaths)
                {
                    // The "*.txt" pattern in GetFiles ignores letter case, but this switch does
                    // not, so a file ending in ".TXT" is listed and then skipped.
                    switch (Path.GetExtension(filePath))
                    {
                        case ".txt":
                            if (filePath.Contains(".p12"))
                            {
                                // The whole file is the password, with no trimming, so a trailing
                                // line break becomes part of it.
                                passWord = File.ReadAllText(filePath);
                                m_txtCertificateP12InstallPwd.Text = passWord;
                                var encryptedPassWord = NGEncrypt.EncryptBlowFish(passWord, NGEncrypt.sNG_PASSWORD_KEY);
                                ((CertificateEntity)m_lstCertificates.SelectedItem).CertInstallPwd = encryptedPassWord;
                                if (OnCertificateP12PasswordChanged != null)
                                {
                                    OnCertificateP12PasswordChanged((CertificateEntity)m_lstCertificates.SelectedItem, null);
                                }
                            }
                            else if (filePath.Contains(".auth"))
                            {
                                passWord = File.ReadAllText(filePath);
                                // Takes the text from the first "username:" (any case) and splits
                                // it on single spaces: token 1 is the user name and token 3 the
                                // password. For example, "username: alice password: s3cret" gives
                                // ["username:", "alice", "password:", "s3cret"]. If the marker is
                                // missing, Substring gets -1 and throws. If there are fewer than
                                // four tokens, the indexing throws. Line breaks are not
                                // separators.
                                var userData = passWord.Substring(passWord.IndexOf("username:", StringComparison.CurrentCultureIgnoreCase));
                                var userDetails = userData.Split(' ');
                                var userName = userDetails[1];
                                var password = userDetails[3];
                                m_txtUserName.Text = userName;
                                m_txtPassword.Text = password;
                                ((CertificateEntity)m_lstCertificates.SelectedItem).UserName = NGEncrypt.EncryptBlowFish(userName, NGEncrypt.sNG_USER_KEY);
                                ((CertificateEntity)m_lstCertificates.SelectedItem).Password = NGEncrypt.EncryptBlowFish(password,
                                    NGEncrypt.sNG_PASSWORD_KEY);
                              
                                // This one event is raised for both credential fields.
                                // OnPasswordChanged is not raised here.
                                if (OnUserNameChanged != null)
                                {
                                    OnUserNameChanged((CertificateEntity)m_lstCertificates.SelectedItem, null);
                                }
                            }
                            break;

                    }
                }
                // The second pass lists all files, so the .txt files are seen again but match no
                // case. The folder is cleared before extraction, so only the files of the current
                // archive are imported.
                filePaths = Directory.GetFiles(folderPath);
                foreach (var filePath in filePaths)
                {
                    switch (Path.GetExtension(filePath))
                    {
                        // Same import as the PEM button. With several .pem or .p12 files, each
                        // overwrites the entity's fields, so the last one listed is the one kept.
                        case ".pem":
                            var cert = new X509Certificate2(filePath);
                            var certRawData = Convert.ToBase64String(cert.RawData);
                            ((CertificateEntity)m_lstCertificates.SelectedItem).CertPemRawData = certRawData;
                            ((CertificateEntity)m_lstCertificates.SelectedItem).CertPemFileName = Path.GetFileName(filePath);
                            m_txtCertificatePEMFile.Text = Path.GetFileName(filePath);
                            if (OnCertificatePEMFileAdded != null)
                            {
                                OnCertificatePEMFileAdded((CertificateEntity)m_lstCertificates.SelectedItem, null);
                            }
                            break;
                        // This is skipped when neither the first pass nor an earlier entry stored
                        // an install password, so a bundle without a matching .txt file imports no
                        // P12.
                        case ".p12":
                            if (!string.IsNullOrEmpty(((CertificateEntity)m_lstCertificates.SelectedItem).CertInstallPwd))
                            {
                                var decryptedPassword = NGEncrypt.DecryptBlowfish(((CertificateEntity)m_lstCertificates.SelectedItem).CertInstallPwd, NGEncrypt.sNG_PASSWORD_KEY);
                                var certData = new X509Certificate2(filePath, decryptedPassword,
                                    X509KeyStorageFlags.Exportable);
                                var certDataBytes = certData.Export(X509ContentType.Pfx, decryptedPassword);
                                var certP12RawData = Convert.ToBase64String(certDataBytes);
                                ((CertificateEntity)m_lstCertificates.SelectedItem).CertRawData = certP12RawData;
                                ((CertificateEntity)m_lstCertificates.SelectedItem).CertFileName = Path.GetFileName(filePath);
                                ((CertificateEntity)m_lstCertificates.SelectedItem).CertStartDate = certData.NotBefore;
                                ((CertificateEntity)m_lstCertificates.SelectedItem).CertExpDate = certData.NotAfter;
                                m_txtCertificateP12File.Text = Path.GetFileName(filePath);
                                m_txtStartDate.Text = certData.NotBefore.ToShortDateString();
                                m_txtEndDate.Text = certData.NotAfter.ToShortDateString();
                                if (OnCertificateP12FileAdded != null)
                                {
                                    OnCertificateP12FileAdded((CertificateEntity)m_lstCertificates.SelectedItem, null);
                                }

                            }
                            break;
                    }
                }
             }
            catch (Exception ex)
            {
                // Rethrown so that m_btnZipFile_Click shows it and its finally block still deletes
                // the folder.
                throw ex;
            }
        }

        /// <summary>
        /// Shows the wait cursor while OnCertificateNodeSaved runs, shows any exception, and always
        /// restores the cursor. FormClosing also calls this, for Save and Close.
        /// </summary>
        private void SaveCertificates()
        {
            try
            {
                Cursor = Cursors.WaitCursor;
                if (OnCertificateNodeSaved != null)
                {
                    OnCertificateNodeSaved();
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.ToString());
            }
            finally
            {
                Cursor = Cursors.Default;
            }
        }

        /// <summary>
        /// Turns the whole detail panel on or off in one step. The date boxes are also ReadOnly, so
        /// they stay uneditable when enabled.
        /// </summary>
        private void EnableDisableControls(bool isEnabled)
        {
            m_txtCertificateName.Enabled =
            m_txtCertificateZipFile.Enabled =
            m_txtCertificateP12File.Enabled =
            m_txtCertificateP12InstallPwd.Enabled =
            m_txtCertificatePEMFile.Enabled =
            m_txtEndDate.Enabled =
            m_txtStartDate.Enabled =
            m_txtUserName.Enabled =
            m_txtPassword.Enabled =
            m_cboCertificatePurpose.Enabled =
            m_btnZipFile.Enabled =
            m_btnP12File.Enabled =
            m_btnPEMFile.Enabled = isEnabled;
        }
        #region IPresenterCertificateMaster Members

        public event EventOnCertificateNodeSelected OnCertificateNodeSelected;

        public event EventOnCertificateNodeSaved OnCertificateNodeSaved;

        public event EventOnSingleCertificateNodeUpdated OnCertificateP12FileAdded;

        public event EventOnSingleCertificateNodeUpdated OnCertificateP12PasswordChanged;

        public event EventOnSingleCertificateNodeUpdated OnCertificatePEMFileAdded;

        public event EventOnSingleCertificateNodeUpdated OnUserNameChanged;

        public event EventOnSingleCertificateNodeUpdated OnPasswordChanged;

        public event EventOnCertificateNodeAdded OnCertificateNodeAdded;

        public event EventOnSingleCertificateNodeUpdated OnCertificateNameChanged;

        public event EventOnSingleCertificateNodeUpdated OnCertificateDeleted;

        public event EventOnSingleCertificateNodeUpdated OnCertificatePurposeChanged;



        #endregion

        #region "IPresenterCertificateMaster Members"
        /// <summary>
        /// A null value is ignored, so the current node cannot be cleared this way. Changing the
        /// list box selection here raises SelectedValueChanged, whose handler raises
        /// OnCertificateNodeSelected.
        /// </summary>
        CertificateEntity IPresenterCertificateMaster.CurrentNode
        {

            get { return m_currentNode; }
            set
            {
                if (value != null)
                {
                    m_currentNode = value;
                    m_lstCertificates.SelectedItem = m_currentNode;
                    EnableDisableControls(true);
                }
            }
        }
        /// <summary>
        /// Rebuilds the list from the given entities and disables the detail controls until one is
        /// chosen. A null list makes the foreach throw, and the exception is rethrown. The combo
        /// box is refilled in a fixed order whose index i stands for enum value i+1. The purpose
        /// handlers and CertPurpose depend on that order.
        /// </summary>
        public List<CertificateEntity> Certificates
        {
            set
            {
                // Skipped in the designer so the designer does not fill the list.
                if (this.DesignMode) return;
                try
                {
                    m_lstCertificates.Items.Clear();
                    m_lstCertificates.DisplayMember = "Name";
                    m_lstCertificates.ValueMember = "Id";
                    foreach (var certficiate in value)
                    {
                        m_lstCertificates.Items.Add(certficiate);
                    }
                    EnableDisableControls(false);
                    m_cboCertificatePurpose.Items.Clear();
                    m_cboCertificatePurpose.Items.Add("Payment Provider Certificate");
                    m_cboCertificatePurpose.Items.Add("CDSC");
                    m_cboCertificatePurpose.Items.Add("Single Sign On");
                    m_cboCertificatePurpose.Items.Add("Other");
                }
                catch (Exception)
                {
                    throw;
                }
            }
        }
        public String CertificateName { set { m_txtCertificateName.Text = value; } }
        public String CertificateInstallPassword { set { m_txtCertificateP12InstallPwd.Text = value; } }
        public String CertificateFileName { set { m_txtCertificateP12File.Text = value; } }
        public string CertificateRawData { set { } }

        public String CertificatePemFileName { set { m_txtCertificatePEMFile.Text = value; } }

        public string CertificatePemRawData { set { } }

        public String CertificateStartDate { set { m_txtStartDate.Text = value; } }
        public String CertificateEndDate { set { m_txtEndDate.Text = value; } }
        public String UserName { set { m_txtUserName.Text = value; } }
        public String Password { set { m_txtPassword.Text = value; } }

        /// <summary>
        /// Maps enum value v to combo box index v-1, and values of 0 or less to index 0. For
        /// example, 3 selects "Single Sign On". A value above 4 points past the four items, and
        /// setting SelectedIndex then throws.
        /// </summary>
        public CertificatePurpose CertPurpose
        {
            set
            {
                var currentIndex = (int)value;
                if (currentIndex > 0)
                {
                    m_cboCertificatePurpose.SelectedIndex = currentIndex - 1;
                    
                }
                else
                {
                    m_cboCertificatePurpose.SelectedIndex = 0;
                }
            }
        }

        #endregion

        #region IPresenterMessage Members

        /// <summary>
        /// Sets m_CloseForm even when msg is empty. A save started from FormClosing therefore
        /// counts as a success only if this is called while it runs.
        /// </summary>
        public void ShowMessage(string msg)
        {
            if (!string.IsNullOrEmpty(msg))
            {
                MessageBox.Show(msg);
            }
            m_CloseForm = true;
        }

        /// <summary>
        /// Returns true only when the user clicks Yes.
        /// </summary>
        public bool ShowYesNoMessage(string msg)
        {
            return MessageBox.Show(msg, "Verification", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                   == DialogResult.Yes;
        }

        /// <summary>
        /// Shows nothing if the factory returns null. The using block disposes the dialog after its
        /// modal run.
        /// </summary>
        public void showErrorMessages(ValidationErrorsCollection errors)
        {
            using (var frmErrors = Factory.CreateInstance<frmPracticesSaveErrors>())
            {
                if (frmErrors == null)
                {
                    return;
                }
                frmErrors.ValidationErrors = errors;
                WinFormsUtility.ShowFormModal(frmErrors);
            }
        }

        #endregion

        #region IPresenterStatus Members

        /// <summary>
        /// Shows the status text and derives Dirty from it. "Ready" in any letter case clears
        /// Dirty, and any other text such as "Modified" sets it. A null value is written to the
        /// label first, and then ToUpper throws.
        /// </summary>
        string IPresenterCertificateMaster.CurrentStatus
        {
            set
            {
                toolStriplblStatus.Text = value;
       
                if (value.ToUpper().CompareTo("READY") == 0)
                {
                    Dirty = false;
                }
                else
                {
                    Dirty = true;
                }
            }
        }

        #endregion


        /// <summary>
        /// Prompts only when the user, the owner or the MDI parent closes the form while Dirty is
        /// true. Any other close reason closes without asking. A result not listed below leaves
        /// e.Cancel unchanged.
        /// </summary>
        private void frmCertificates_FormClosing(object sender, FormClosingEventArgs e)
        {
            switch (e.CloseReason)
            {
                case CloseReason.MdiFormClosing:
                case CloseReason.UserClosing:
                case CloseReason.FormOwnerClosing:
                    if (Dirty)
                    {
                        var result = WarnClosingWhileDirty();

                        switch (result)
                        {
                            case UnsavedChangesOptions.SaveAndClose:
                                // Cleared before saving, so only a ShowMessage call during this
                                // save can let the form close. Otherwise the close is cancelled
                                // and the form stays open.
                                m_CloseForm = false;
                                SaveCertificates();
                                if (m_CloseForm)
                                {
                                    e.Cancel = false;
                                }
                                else
                                {
                                    e.Cancel = true;
                                }
                                break;
                            case UnsavedChangesOptions.DiscardChangesAndClose:
                                e.Cancel = false;
                                break;
                            case UnsavedChangesOptions.RemainOpen:
                                e.Cancel = true;
                                break;
                        }
                    }
                    break;
            }
        }

        #region Windows Form Designer generated code


        /// <summary>
        /// Disposes the designer component container, which holds the context menu, then lets the
        /// base form dispose the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the layout: the certificate list on the left with its context menu, and the
        /// detail group on the right. Both date boxes are read-only, both secret boxes mask input
        /// with '*', and the Delete button is hidden. The shared file dialog starts with a
        /// placeholder file name.
        /// </summary>
        private void InitializeComponent()
        {
            components = new Container();
            var resources = new System.ComponentModel.ComponentResourceManager(typeof(frmCertificates));
            m_toolStripContainer = new ToolStripContainer();
            statusStrip1 = new StatusStrip();
            m_lblStatus = new ToolStripStatusLabel();
            toolStriplblStatus = new ToolStripStatusLabel();
            m_FillSplitter = new SplitContainer();
            m_lstCertificates = new ListBox();
            m_mnuCertificate = new ContextMenuStrip(components);
            m_mnuAddCertificate = new ToolStripMenuItem();
            m_mnuDeleteCertificate = new ToolStripMenuItem();
            groupBox2 = new GroupBox();
            m_cboCertificatePurpose = new ComboBox();
            label4 = new Label();
            m_btnDelete = new Button();
            m_txtEndDate = new TextBox();
            label3 = new Label();
            m_txtStartDate = new TextBox();
            label2 = new Label();
            m_txtCertificateName = new TextBox();
            label1 = new Label();
            m_btnPEMFile = new Button();
            m_btnP12File = new Button();
            m_btnZipFile = new Button();
            m_txtPassword = new TextBox();
            m_lblAttribute5 = new Label();
            m_txtUserName = new TextBox();
            m_lblAttribute4 = new Label();
            m_txtCertificateZipFile = new TextBox();
            lblMerchant = new Label();
            m_txtCertificatePEMFile = new TextBox();
            m_lblAttribute3 = new Label();
            m_txtCertificateP12InstallPwd = new TextBox();
            m_lblAttribute2 = new Label();
            m_txtCertificateP12File = new TextBox();
            m_lblAttribue1 = new Label();
            m_toolBar = new ToolStrip();
            m_btnSave = new ToolStripButton();
            m_btnAddNew = new ToolStripButton();
            m_MainMenu = new MenuStrip();
            m_mnuActions = new ToolStripMenuItem();
            m_AbtnAddNew = new ToolStripMenuItem();
            m_mnuSave = new ToolStripMenuItem();
            m_mnuSep1 = new ToolStripSeparator();
            m_AbtnExit = new ToolStripMenuItem();
            m_ofdBrowse = new OpenFileDialog();
            m_mnuDelete = new ToolStripMenuItem();
            m_toolStripContainer.BottomToolStripPanel.SuspendLayout();
            m_toolStripContainer.ContentPanel.SuspendLayout();
            m_toolStripContainer.TopToolStripPanel.SuspendLayout();
            m_toolStripContainer.SuspendLayout();
            statusStrip1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(m_FillSplitter)).BeginInit();
            m_FillSplitter.Panel1.SuspendLayout();
            m_FillSplitter.Panel2.SuspendLayout();
            m_FillSplitter.SuspendLayout();
            m_mnuCertificate.SuspendLayout();
            groupBox2.SuspendLayout();
            m_toolBar.SuspendLayout();
            m_MainMenu.SuspendLayout();
            SuspendLayout();
            // 
            // m_toolStripContainer
            // 
            // 
            // m_toolStripContainer.BottomToolStripPanel
            // 
            m_toolStripContainer.BottomToolStripPanel.Controls.Add(statusStrip1);
            // 
            // m_toolStripContainer.ContentPanel
            // 
            m_toolStripContainer.ContentPanel.Controls.Add(m_FillSplitter);
            m_toolStripContainer.ContentPanel.Size = new System.Drawing.Size(851, 284);
            m_toolStripContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            m_toolStripContainer.LeftToolStripPanelVisible = false;
            m_toolStripContainer.Location = new System.Drawing.Point(0, 24);
            m_toolStripContainer.Name = "m_toolStripContainer";
            m_toolStripContainer.RightToolStripPanelVisible = false;
            m_toolStripContainer.Size = new System.Drawing.Size(851, 344);
            m_toolStripContainer.TabIndex = 0;
            m_toolStripContainer.Text = "toolStripContainer1";
            // 
            // m_toolStripContainer.TopToolStripPanel
            // 
            m_toolStripContainer.TopToolStripPanel.Controls.Add(m_toolBar);
            // 
            // statusStrip1
            // 
            statusStrip1.Dock = System.Windows.Forms.DockStyle.None;
            statusStrip1.Items.AddRange(new ToolStripItem[] { m_lblStatus, toolStriplblStatus });
            statusStrip1.Location = new System.Drawing.Point(0, 0);
            statusStrip1.Name = "statusStrip1";
            statusStrip1.Size = new System.Drawing.Size(851, 22);
            statusStrip1.TabIndex = 0;
            // 
            // m_lblStatus
            // 
            m_lblStatus.Name = "m_lblStatus";
            m_lblStatus.Size = new System.Drawing.Size(0, 17);
            // 
            // toolStriplblStatus
            // 
            toolStriplblStatus.Name = "toolStriplblStatus";
            toolStriplblStatus.Size = new System.Drawing.Size(0, 17);
            // 
            // m_FillSplitter
            // 
            m_FillSplitter.Dock = System.Windows.Forms.DockStyle.Fill;
            m_FillSplitter.Location = new System.Drawing.Point(0, 0);
            m_FillSplitter.Name = "m_FillSplitter";
            // 
            // m_FillSplitter.Panel1
            // 
            m_FillSplitter.Panel1.Controls.Add(m_lstCertificates);
            // 
            // m_FillSplitter.Panel2
            // 
            m_FillSplitter.Panel2.Controls.Add(groupBox2);
            m_FillSplitter.Size = new System.Drawing.Size(851, 284);
            m_FillSplitter.SplitterDistance = 283;
            m_FillSplitter.TabIndex = 0;
            // 
            // m_lstCertificates
            // 
            m_lstCertificates.ContextMenuStrip = m_mnuCertificate;
            m_lstCertificates.Dock = System.Windows.Forms.DockStyle.Fill;
            m_lstCertificates.FormattingEnabled = true;
            m_lstCertificates.Location = new System.Drawing.Point(0, 0);
            m_lstCertificates.Name = "m_lstCertificates";
            m_lstCertificates.Size = new System.Drawing.Size(283, 284);
            m_lstCertificates.TabIndex = 0;
            // 
            // m_mnuCertificate
            // 
            m_mnuCertificate.Items.AddRange(new ToolStripItem[] { m_mnuAddCertificate, m_mnuDeleteCertificate });
            m_mnuCertificate.Name = "m_MnuLocation";
            m_mnuCertificate.Size = new System.Drawing.Size(108, 48);
            m_mnuCertificate.Opening += m_mnuCertificate_Opening;
            // 
            // m_mnuAddCertificate
            // 
            m_mnuAddCertificate.Name = "m_mnuAddCertificate";
            m_mnuAddCertificate.Size = new System.Drawing.Size(107, 22);
            m_mnuAddCertificate.Text = "Add";
            // 
            // m_mnuDeleteCertificate
            // 
            m_mnuDeleteCertificate.Name = "m_mnuDeleteCertificate";
            m_mnuDeleteCertificate.Size = new System.Drawing.Size(107, 22);
            m_mnuDeleteCertificate.Text = "Delete";
            // 
            // groupBox2
            // 
            groupBox2.Controls.Add(m_cboCertificatePurpose);
            groupBox2.Controls.Add(label4);
            groupBox2.Controls.Add(m_btnDelete);
            groupBox2.Controls.Add(m_txtEndDate);
            groupBox2.Controls.Add(label3);
            groupBox2.Controls.Add(m_txtStartDate);
            groupBox2.Controls.Add(label2);
            groupBox2.Controls.Add(m_txtCertificateName);
            groupBox2.Controls.Add(label1);
            groupBox2.Controls.Add(m_btnPEMFile);
            groupBox2.Controls.Add(m_btnP12File);
            groupBox2.Controls.Add(m_btnZipFile);
            groupBox2.Controls.Add(m_txtPassword);
            groupBox2.Controls.Add(m_lblAttribute5);
            groupBox2.Controls.Add(m_txtUserName);
            groupBox2.Controls.Add(m_lblAttribute4);
            groupBox2.Controls.Add(m_txtCertificateZipFile);
            groupBox2.Controls.Add(lblMerchant);
            groupBox2.Controls.Add(m_txtCertificatePEMFile);
            groupBox2.Controls.Add(m_lblAttribute3);
            groupBox2.Controls.Add(m_txtCertificateP12InstallPwd);
            groupBox2.Controls.Add(m_lblAttribute2);
            groupBox2.Controls.Add(m_txtCertificateP12File);
            groupBox2.Controls.Add(m_lblAttribue1);
            groupBox2.Dock = System.Windows.Forms.DockStyle.Fill;
            groupBox2.Location = new System.Drawing.Point(0, 0);
            groupBox2.Name = "groupBox2";
            groupBox2.Size = new System.Drawing.Size(564, 284);
            groupBox2.TabIndex = 3;
            groupBox2.TabStop = false;
            groupBox2.Text = "Certificate Details";
            // 
            // m_cboCertificatePurpose
            // 
            m_cboCertificatePurpose.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            m_cboCertificatePurpose.FormattingEnabled = true;
            m_cboCertificatePurpose.Location = new System.Drawing.Point(190, 196);
            m_cboCertificatePurpose.Name = "m_cboCertificatePurpose";
            m_cboCertificatePurpose.Size = new System.Drawing.Size(306, 21);
            m_cboCertificatePurpose.TabIndex = 11;
            // 
            // label4
            // 
            label4.AutoSize = true;
            label4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            label4.Location = new System.Drawing.Point(22, 197);
            label4.Name = "label4";
            label4.Size = new System.Drawing.Size(96, 13);
            label4.TabIndex = 20;
            label4.Text = "Certificate Purpose";
            // 
            // m_btnDelete
            // 
            m_btnDelete.Location = new System.Drawing.Point(410, 313);
            m_btnDelete.Name = "m_btnDelete";
            m_btnDelete.Size = new System.Drawing.Size(85, 26);
            m_btnDelete.TabIndex = 19;
            m_btnDelete.Text = "Delete";
            m_btnDelete.UseVisualStyleBackColor = true;
            m_btnDelete.Visible = false;
            // 
            // m_txtEndDate
            // 
            m_txtEndDate.Location = new System.Drawing.Point(190, 249);
            m_txtEndDate.Name = "m_txtEndDate";
            m_txtEndDate.ReadOnly = true;
            m_txtEndDate.Size = new System.Drawing.Size(306, 20);
            m_txtEndDate.TabIndex = 13;
            // 
            // label3
            // 
            label3.AutoSize = true;
            label3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            label3.Location = new System.Drawing.Point(22, 252);
            label3.Name = "label3";
            label3.Size = new System.Drawing.Size(61, 13);
            label3.TabIndex = 18;
            label3.Text = "Expiry Date";
            // 
            // m_txtStartDate
            // 
            m_txtStartDate.Location = new System.Drawing.Point(190, 223);
            m_txtStartDate.Name = "m_txtStartDate";
            m_txtStartDate.ReadOnly = true;
            m_txtStartDate.Size = new System.Drawing.Size(306, 20);
            m_txtStartDate.TabIndex = 12;
            // 
            // label2
            // 
            label2.AutoSize = true;
            label2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            label2.Location = new System.Drawing.Point(22, 226);
            label2.Name = "label2";
            label2.Size = new System.Drawing.Size(55, 13);
            label2.TabIndex = 16;
            label2.Text = "Start Date";
            // 
            // m_txtCertificateName
            // 
            m_txtCertificateName.Location = new System.Drawing.Point(190, 16);
            m_txtCertificateName.Name = "m_txtCertificateName";
            m_txtCertificateName.Size = new System.Drawing.Size(306, 20);
            m_txtCertificateName.TabIndex = 0;
            // 
            // label1
            // 
            label1.AutoSize = true;
            label1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            label1.Location = new System.Drawing.Point(22, 19);
            label1.Name = "label1";
            label1.Size = new System.Drawing.Size(85, 13);
            label1.TabIndex = 0;
            label1.Text = "Certificate Name";
            // 
            // m_btnPEMFile
            // 
            m_btnPEMFile.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            m_btnPEMFile.Location = new System.Drawing.Point(502, 119);
            m_btnPEMFile.Name = "m_btnPEMFile";
            m_btnPEMFile.Size = new System.Drawing.Size(32, 20);
            m_btnPEMFile.TabIndex = 8;
            m_btnPEMFile.Text = "...";
            m_btnPEMFile.UseVisualStyleBackColor = true;
            // 
            // m_btnP12File
            // 
            m_btnP12File.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            m_btnP12File.Location = new System.Drawing.Point(502, 94);
            m_btnP12File.Name = "m_btnP12File";
            m_btnP12File.Size = new System.Drawing.Size(32, 20);
            m_btnP12File.TabIndex = 6;
            m_btnP12File.Text = "...";
            m_btnP12File.UseVisualStyleBackColor = true;
            // 
            // m_btnZipFile
            // 
            m_btnZipFile.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            m_btnZipFile.Location = new System.Drawing.Point(502, 41);
            m_btnZipFile.Name = "m_btnZipFile";
            m_btnZipFile.Size = new System.Drawing.Size(32, 20);
            m_btnZipFile.TabIndex = 2;
            m_btnZipFile.Text = "...";
            m_btnZipFile.UseVisualStyleBackColor = true;
            // 
            // m_txtPassword
            // 
            m_txtPassword.Location = new System.Drawing.Point(190, 171);
            m_txtPassword.Name = "m_txtPassword";
            m_txtPassword.PasswordChar = '*';
            m_txtPassword.Size = new System.Drawing.Size(306, 20);
            m_txtPassword.TabIndex = 10;
            // 
            // m_lblAttribute5
            // 
            m_lblAttribute5.AutoSize = true;
            m_lblAttribute5.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            m_lblAttribute5.Location = new System.Drawing.Point(22, 174);
            m_lblAttribute5.Name = "m_lblAttribute5";
            m_lblAttribute5.Size = new System.Drawing.Size(53, 13);
            m_lblAttribute5.TabIndex = 9;
            m_lblAttribute5.Text = "Password";
            // 
            // m_txtUserName
            // 
            m_txtUserName.Location = new System.Drawing.Point(190, 145);
            m_txtUserName.Name = "m_txtUserName";
            m_txtUserName.Size = new System.Drawing.Size(306, 20);
            m_txtUserName.TabIndex = 9;
            // 
            // m_lblAttribute4
            // 
            m_lblAttribute4.AutoSize = true;
            m_lblAttribute4.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            m_lblAttribute4.Location = new System.Drawing.Point(22, 148);
            m_lblAttribute4.Name = "m_lblAttribute4";
            m_lblAttribute4.Size = new System.Drawing.Size(60, 13);
            m_lblAttribute4.TabIndex = 7;
            m_lblAttribute4.Text = "User Name";
            // 
            // m_txtCertificateZipFile
            // 
            m_txtCertificateZipFile.Location = new System.Drawing.Point(190, 41);
            m_txtCertificateZipFile.Name = "m_txtCertificateZipFile";
            m_txtCertificateZipFile.Size = new System.Drawing.Size(306, 20);
            m_txtCertificateZipFile.TabIndex = 1;            
            // 
            // lblMerchant
            // 
            lblMerchant.AutoSize = true;
            lblMerchant.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            lblMerchant.Location = new System.Drawing.Point(22, 44);
            lblMerchant.Name = "lblMerchant";
            lblMerchant.Size = new System.Drawing.Size(112, 13);
            lblMerchant.TabIndex = 6;
            lblMerchant.Text = "Certificate Zip file path";
            // 
            // m_txtCertificatePEMFile
            // 
            m_txtCertificatePEMFile.Location = new System.Drawing.Point(190, 119);
            m_txtCertificatePEMFile.Name = "m_txtCertificatePEMFile";
            m_txtCertificatePEMFile.Size = new System.Drawing.Size(306, 20);
            m_txtCertificatePEMFile.TabIndex = 7;
            // 
            // m_lblAttribute3
            // 
            m_lblAttribute3.AutoSize = true;
            m_lblAttribute3.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            m_lblAttribute3.Location = new System.Drawing.Point(22, 122);
            m_lblAttribute3.Name = "m_lblAttribute3";
            m_lblAttribute3.Size = new System.Drawing.Size(96, 13);
            m_lblAttribute3.TabIndex = 4;
            m_lblAttribute3.Text = "Certificate PEM file";
            // 
            // m_txtCertificateP12InstallPwd
            // 
            m_txtCertificateP12InstallPwd.Location = new System.Drawing.Point(190, 66);
            m_txtCertificateP12InstallPwd.Name = "m_txtCertificateP12InstallPwd";
            m_txtCertificateP12InstallPwd.PasswordChar = '*';
            m_txtCertificateP12InstallPwd.Size = new System.Drawing.Size(306, 20);
            m_txtCertificateP12InstallPwd.TabIndex = 4;
            
            // 
            // m_lblAttribute2
            // 
            m_lblAttribute2.AutoSize = true;
            m_lblAttribute2.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            m_lblAttribute2.Location = new System.Drawing.Point(22, 69);
            m_lblAttribute2.Name = "m_lblAttribute2";
            m_lblAttribute2.Size = new System.Drawing.Size(155, 13);
            m_lblAttribute2.TabIndex = 2;
            m_lblAttribute2.Text = "Certificate P12 Install Password";
            // 
            // m_txtCertificateP12File
            // 
            m_txtCertificateP12File.Location = new System.Drawing.Point(190, 94);
            m_txtCertificateP12File.Name = "m_txtCertificateP12File";
            m_txtCertificateP12File.Size = new System.Drawing.Size(306, 20);
            m_txtCertificateP12File.TabIndex = 5;
            
            // 
            // m_lblAttribue1
            // 
            m_lblAttribue1.AutoSize = true;
            m_lblAttribue1.ImeMode = System.Windows.Forms.ImeMode.NoControl;
            m_lblAttribue1.Location = new System.Drawing.Point(22, 97);
            m_lblAttribue1.Name = "m_lblAttribue1";
            m_lblAttribue1.Size = new System.Drawing.Size(95, 13);
            m_lblAttribue1.TabIndex = 0;
            m_lblAttribue1.Text = "Certificate P12 File";
            // 
            // m_toolBar
            // 
            m_toolBar.AutoSize = false;
            m_toolBar.Dock = System.Windows.Forms.DockStyle.None;
            m_toolBar.GripStyle = ToolStripGripStyle.Hidden;
            m_toolBar.Items.AddRange(new ToolStripItem[] {
            m_btnSave,
            m_btnAddNew});
            m_toolBar.Location = new System.Drawing.Point(0, 0);
            m_toolBar.Name = "m_toolBar";
            m_toolBar.Size = new System.Drawing.Size(851, 38);
            m_toolBar.Stretch = true;
            m_toolBar.TabIndex = 0;
            // 
            // m_btnSave
            // 
            m_btnSave.Image = ((System.Drawing.Image)(resources.GetObject("m_btnSave.Image")));
            m_btnSave.ImageTransparentColor = System.Drawing.Color.Magenta;
            m_btnSave.Name = "m_btnSave";
            m_btnSave.Size = new System.Drawing.Size(35, 35);
            m_btnSave.Text = "Save";
            m_btnSave.TextImageRelation = TextImageRelation.ImageAboveText;
            // 
            // m_btnAddNew
            // 
            m_btnAddNew.Image = ((System.Drawing.Image)(resources.GetObject("m_btnAddNew.Image")));
            m_btnAddNew.ImageTransparentColor = System.Drawing.Color.Black;
            m_btnAddNew.Name = "m_btnAddNew";
            m_btnAddNew.Size = new System.Drawing.Size(35, 35);
            m_btnAddNew.Text = "New";
            m_btnAddNew.TextImageRelation = TextImageRelation.ImageAboveText;
            // 
            // m_MainMenu
            // 
            m_MainMenu.Items.AddRange(new ToolStripItem[] { m_mnuActions });
            m_MainMenu.Location = new System.Drawing.Point(0, 0);
            m_MainMenu.Name = "m_MainMenu";
            m_MainMenu.Padding = new Padding(4, 2, 0, 2);
            m_MainMenu.Size = new System.Drawing.Size(851, 24);
            m_MainMenu.TabIndex = 6;
            m_MainMenu.Text = "menuStrip1";
            // 
            // m_mnuActions
            // 
            m_mnuActions.DropDownItems.AddRange(new ToolStripItem[] { m_AbtnAddNew, m_mnuSave,m_mnuDelete, m_mnuSep1, m_AbtnExit });
            m_mnuActions.Name = "m_mnuActions";
            m_mnuActions.Size = new System.Drawing.Size(59, 20);
            m_mnuActions.Text = "&Actions";
            // 
            // m_AbtnAddNew
            // 
            m_AbtnAddNew.Name = "m_AbtnAddNew";
            m_AbtnAddNew.Size = new System.Drawing.Size(153, 22);
            m_AbtnAddNew.Text = "Add &Certificate";
            // 
            // m_mnuSave
            // 
            m_mnuSave.Image = ((System.Drawing.Image)(resources.GetObject("m_mnuSave.Image")));
            m_mnuSave.Name = "m_mnuSave";
            m_mnuSave.Size = new System.Drawing.Size(153, 22);
            m_mnuSave.Text = "&Save";
            // 
            // m_mnuSep1
            // 
            m_mnuSep1.Name = "m_mnuSep1";
            m_mnuSep1.Size = new System.Drawing.Size(150, 6);
            // 
            // m_AbtnExit
            // 
            m_AbtnExit.Name = "m_AbtnExit";
            m_AbtnExit.Size = new System.Drawing.Size(153, 22);
            m_AbtnExit.Text = "&Exit";
            // 
            // m_ofdBrowse
            // 
            m_ofdBrowse.FileName = "openFileDialog1";
            m_mnuDelete.Name = "m_mnuDelete";
            m_mnuDelete.Size = new System.Drawing.Size(153, 22);
            m_mnuDelete.Text = "Delete";
            // 
            // frmCertificates
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(851, 368);
            Controls.Add(m_toolStripContainer);
            Controls.Add(m_MainMenu);
            Name = "frmCertificates";
            Text = "Certificate Management";
            m_toolStripContainer.BottomToolStripPanel.ResumeLayout(false);
            m_toolStripContainer.BottomToolStripPanel.PerformLayout();
            m_toolStripContainer.ContentPanel.ResumeLayout(false);
            m_toolStripContainer.TopToolStripPanel.ResumeLayout(false);
            m_toolStripContainer.ResumeLayout(false);
            m_toolStripContainer.PerformLayout();
            statusStrip1.ResumeLayout(false);
            statusStrip1.PerformLayout();
            m_FillSplitter.Panel1.ResumeLayout(false);
            m_FillSplitter.Panel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(m_FillSplitter)).EndInit();
            m_FillSplitter.ResumeLayout(false);
            m_mnuCertificate.ResumeLayout(false);
            groupBox2.ResumeLayout(false);
            groupBox2.PerformLayout();
            m_toolBar.ResumeLayout(false);
            m_toolBar.PerformLayout();
            m_MainMenu.ResumeLayout(false);
            m_MainMenu.PerformLayout();
            ResumeLayout(false);
            PerformLayout();
        }

        private IContainer components;
        private ToolStripContainer m_toolStripContainer;
        private SplitContainer m_FillSplitter;
        private ToolStrip m_toolBar;
        /// <summary>
        /// Holds CertificateEntity objects, shown by Name. Every cast of SelectedItem depends on
        /// this.
        /// </summary>
        private ListBox m_lstCertificates;

        private ToolStripButton m_btnSave;
        private ToolStripButton m_btnAddNew;
        private GroupBox groupBox2;
        private Button m_btnPEMFile;
        private Button m_btnP12File;
        private Button m_btnZipFile;
        private TextBox m_txtPassword;
        private Label m_lblAttribute5;
        private TextBox m_txtUserName;
        private Label m_lblAttribute4;
        private TextBox m_txtCertificateZipFile;
        private Label lblMerchant;
        private TextBox m_txtCertificatePEMFile;
        private Label m_lblAttribute3;
        private TextBox m_txtCertificateP12InstallPwd;
        private Label m_lblAttribute2;
        private TextBox m_txtCertificateP12File;
        private Label m_lblAttribue1;
        private MenuStrip m_MainMenu;
        private ToolStripMenuItem m_mnuActions;
        private ToolStripMenuItem m_AbtnAddNew;
        private ToolStripMenuItem m_mnuSave;
        private ToolStripSeparator m_mnuSep1;
        private ToolStripMenuItem m_AbtnExit;
        private TextBox m_txtEndDate;
        private Label label3;
        private TextBox m_txtStartDate;
        private Label label2;
        private TextBox m_txtCertificateName;
        private Label label1;
        /// <summary>
        /// Shared by the bundle, P12 and PEM buttons. Each one sets Filter and Multiselect before
        /// showing it.
        /// </summary>
        private OpenFileDialog m_ofdBrowse;
        /// <summary>
        /// Hidden in the designer. Delete is reached through the menus.
        /// </summary>
        private Button m_btnDelete;
        private ContextMenuStrip m_mnuCertificate;
        private ToolStripMenuItem m_mnuAddCertificate;
        private ToolStripMenuItem m_mnuDeleteCertificate;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel m_lblStatus;
        /// <summary>
        /// Shows the status text set through CurrentStatus. That same text decides Dirty.
        /// </summary>
        private ToolStripStatusLabel toolStriplblStatus;
        /// <summary>
        /// Its item order is tied to the CertificatePurpose values, offset by one.
        /// </summary>
        private ComboBox m_cboCertificatePurpose;
        private Label label4;

        private ToolStripMenuItem m_mnuDelete;

        #endregion

    }

}
