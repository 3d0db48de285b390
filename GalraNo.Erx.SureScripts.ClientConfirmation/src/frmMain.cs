/*
 * The form takes a site through confirming itself with a remote confirmation web service in three
 * steps: pick a saved database connection, query the service with an encrypted key and a GUID site
 * ID, then commit the site and server names. Picking a connection runs SetUpApp, which reads the
 * surescripts_config table through GetSavedValues to fill the site ID, site name, server name,
 * proxy address and timeout, and enables group boxes from the entry's Confirmed flag.
 * GetConfirmation and CommitDetails both get a fresh service client from OpenWebService, which
 * reads the proxy and timeout fields that GetSavedValues may have replaced. A successful commit
 * writes three values back to the table through SaveValue, and failures are reported through
 * CatchHandler.
 */
#region using

using System;
using System.Data;
using System.IO;
using System.Net;
using System.Net.Security;
using System.Security.Cryptography.X509Certificates;
using System.Text.RegularExpressions;
using System.Web;
using System.Web.Services;
using System.Web.Services.Protocols;
using System.Windows.Forms;
using System.Xml.Serialization;

using GalraNo.Data;
using GalraNo.Erx.SureScripts.ClientConfirmation.SureScripts;

#endregion using

namespace GalraNo.Erx.SureScripts.ClientConfirmation
{
    /// <summary>
    /// Main form for ClientConfirmation application.
    /// </summary>
    public partial class frmMain : Form
    {
        /// <summary>
        /// Proxy for service calls; an empty string means no explicit proxy is set. It starts as
        /// the system default proxy and a SERVICE_PROXY_ADDRESS row replaces it.
        /// </summary>
        private string msServerProxyAddress;
        /// <summary>
        /// Service call timeout in milliseconds, handed to each client in OpenWebService; a
        /// WEB_SERVICE_TIMEOUT row can replace it.
        /// </summary>
        private int miWebServiceTimeout;

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="frmMain"/> class.
        /// </summary>
        public frmMain()
        {
            // Must run first, because everything below, including any error that
            // GetDefaultProxyAddress reports, writes into controls that this call creates.
            InitializeComponent();

            // The same 60000 ms is the value GetSavedValues falls back to when a stored timeout is
            // too small.
            miWebServiceTimeout = 60000;    //default timeout in msec's
            msServerProxyAddress = GetDefaultProxyAddress();

            // This is a starting value only. GetSavedValues replaces it with ZENDAVO_SERVER when that
            // row exists, and GetConfirmation replaces it with the server name the service
            // returns.
            txtServerName.Text = Environment.MachineName;
        }

        #endregion  Constructors

        #region Private Methods

        /// <summary>
        /// Configure the connection to the GalraNo database/SQL Server.
        /// </summary>
        /// <returns></returns>
        private DatabaseClient OpenDBConnection()
        {
            // Returns a connected client or null, and callers must check for null. The user name
            // and password stored on the selected DSNEntry go through DecryptValue, so only values
            // marked as encrypted are decrypted.
            DatabaseClient ngdc = null;
            string dsn = string.Empty;
            string username = string.Empty;
            string password = string.Empty;

            // If no entry is selected, the cast of a null SelectedItem throws, and the catch
            // reports it and returns null.
            try
            {
                //lock down the environment
                dsn = ((DSNEntry)cboDSN.SelectedItem).DSN;
                username = DecryptValue(((DSNEntry)cboDSN.SelectedItem).UserName);
                password = DecryptValue(((DSNEntry)cboDSN.SelectedItem).Password);

                ngdc = new DatabaseClient(new GalraNo.Core.InstanceMgr("ERx Client Confirmation"), dsn, username, password);

                // A client that was built but did not connect counts as a failure, so the catch
                // below disposes it instead of returning it.
                if (ngdc.IsConnected == false)
                {
                    throw (new Exception("Unable to establish new database connection."));
                }
            }
            catch (Exception ex)
            {
                // ngdc is still null here when the constructor itself threw, so there is nothing
                // to dispose.
                if (ngdc != null)
                {
                    ngdc.Dispose();
                }
                ngdc = null;

                CatchHandler(ex, "OpenDBConnection()");
            }

            return ngdc;
        }


        /// <summary>
        /// Joins the current time, the caller's method name, the exception message and the inner
        /// exception message (empty when there is none) into one line. Its own try/catch swallows
        /// any error raised while reporting, so calling it from a catch block never throws back to
        /// the caller.
        /// </summary>
        private void CatchHandler(Exception ex, string Method)
        {
            string strInnerMessage = string.Empty;
            string strErrorMessage = string.Empty;

            try
            {
                // We want to demonstrate that we have access to the inner exception
                if (ex.InnerException != null)
                {
                    strInnerMessage = ex.InnerException.Message;
                }

                // Building a fully-functional log to be shown to user
                strErrorMessage =
                    string.Format("{0} - {1} has thrown an exception : {2} - Additional Info: {3}",
                    DateTime.Now, Method, ex.Message, strInnerMessage);

                ShowMessageBox(strErrorMessage);
            }
            catch { }
        }
        private void ShowMessage(string Message)
        {
            // Each message ends in CRLF, so the multiline status box builds up a running log.
            txtStatus.Text += string.Format("{0}\r\n", Message);
        }

        private void ShowMessageBox(string Message)
        {
            ShowMessage(Message);
            MessageBox.Show(Message);
        }

        #endregion Private Methods

        #region Events

        /// <summary>
        /// The DSN file is looked for next to the entry assembly. Only when it exists are entries
        /// bound and the Add button hidden; otherwise the combo box stays empty and Add is the only
        /// way to get an entry.
        /// </summary>
        private void frmMain_Load(object sender, EventArgs e)
        {
            if (File.Exists(Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location), DSNReader.DSN_FILE)))
            {
                DSNReader dsnReader = new DSNReader();
                cboDSN.DataSource = dsnReader.GetDSNs();

                // Runs setup for the first bound entry so the fields and group boxes match it.
                SetUpApp();
                cmdAddDSN.Visible = false;
            }
            else
            {
                cmdAddDSN.Visible = true;
            }
        }

        private void cmdGetConfirmation_Click(object sender, EventArgs e)
        {
            GetConfirmation();
        }

        private void cmdCommit_Click(object sender, EventArgs e)
        {
            CommitDetails();
        }

        private void cboDSN_SelectedIndexChanged(object sender, EventArgs e)
        {
            SetUpApp();
        }

        /// <summary>
        /// A non-empty site ID is replaced only after the user agrees, and the dialog defaults to
        /// No, so pressing Enter keeps the current ID.
        /// </summary>
        private void cmdSiteID_Click(object sender, EventArgs e)
        {
            if (!String.IsNullOrEmpty(txtSiteID.Text.Trim()))
            {
                if (System.Windows.Forms.DialogResult.No ==
                    System.Windows.Forms.MessageBox.Show("A Site ID is already supplied. Changing it may cause messages to not be forwarded to this system correctly. \n  Are you sure you want to generate another?", "Generate SiteID", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2))
                {
                    return;
                }
            }

            // The default Guid text is 32 hex digits in 8-4-4-4-12 groups, which IsGuid accepts;
            // ToUpper keeps stored IDs in one case.
            txtSiteID.Text = Guid.NewGuid().ToString().ToUpper();
        }

        private void cmdAddDSN_Click(object sender, EventArgs e)
        {
            AddDSN();
        }

        #endregion Events

        #region DSN Security

        /// <summary>
        /// Step 3 always starts disabled here and is opened only by GetConfirmation.
        /// </summary>
        private void SetUpApp()
        {
            try
            {
                //reset the name on the application
                txtSiteName.Clear();

                GetSavedValues();

                // Confirmed lives on the in-memory DSNEntry and is set by GetConfirmation, so
                // switching back to an entry checked earlier in the session keeps both steps
                // locked.
                if (((DSNEntry)cboDSN.SelectedItem).Confirmed)
                {
                    gbStep2.Enabled = false;
                    gbStep3.Enabled = false;
                    txtExportURL.Enabled = false;
                    ShowMessageBox("This client has already been confirmed.  Thank you.");
                }
                else
                {
                    gbStep2.Enabled = true;
                    gbStep3.Enabled = false;
                    txtExportURL.Enabled = true;
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "SetUpApp()");
            }
        }

        /// <summary>
        /// Accepts a server certificate only when SslPolicyErrors is None, so a name mismatch, a
        /// chain error or a missing certificate makes the service call fail.
        /// </summary>
        public static bool CertificateValidation(System.Object sender, X509Certificate cert, X509Chain chain, System.Net.Security.SslPolicyErrors Errors)
        {
            //only certificates without policy errors are accepted
            return Errors == System.Net.Security.SslPolicyErrors.None;
        }

        /// <summary>
        /// Each call builds a new client from the current URL text and timeout, so edits to the URL
        /// take effect on the next request.
        /// </summary>
        private Erx.SureScripts.ClientConfirmation.SureScripts.ClientConfirmation OpenWebService()
        {
            GalraNo.Erx.SureScripts.ClientConfirmation.SureScripts.ClientConfirmation CC = new SureScripts.ClientConfirmation();
            CC.Url = txtExportURL.Text;
            CC.Timeout = miWebServiceTimeout;

            System.Net.ServicePointManager.ServerCertificateValidationCallback += new System.Net.Security.RemoteCertificateValidationCallback(CertificateValidation);
            // ServicePointManager settings are process-wide, so TLS 1.0, 1.1 and 1.2 are allowed
            // for every later connection the process makes.
            System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12 | System.Net.SecurityProtocolType.Tls11 | System.Net.SecurityProtocolType.Tls;

            // The second WebProxy argument bypasses the proxy for local addresses, and the proxy
            // authenticates with the current Windows user's credentials.
            if (msServerProxyAddress != string.Empty)
            {
                ShowMessage(string.Format("Using proxy address: {0}", msServerProxyAddress));
                System.Net.WebProxy webProxy = new System.Net.WebProxy(msServerProxyAddress, true);
                webProxy.Credentials = CredentialCache.DefaultCredentials;
                CC.Proxy = webProxy;
            }

            return CC;

        }

        #endregion DSN Security

        #region Sureservices db

        /// <summary>
        /// Reads every row and compares config_id case-insensitively against five known IDs,
        /// ignoring others; if an ID appears twice, the last row wins. When the connection fails,
        /// OpenDBConnection has already reported it and the fields keep their current values.
        /// </summary>
        private void GetSavedValues()
        {
            try
            {
                using (DatabaseClient ng = OpenDBConnection())
                {
                    if (ng != null && ng.IsConnected)
                    {
                        using (SmartDataTable dt = new SmartDataTable("SELECT config_value, config_id FROM surescripts_config", ng))
                        {
                            string config_id;
                            string config_value;
                            foreach (DataRow dr in dt.DataTable.Rows)
                            {
                                config_id = dr["config_id"].ToString();
                                // A DBNull column gives an empty string from ToString, so null
                                // values are handled as empty below.
                                config_value = dr["config_value"].ToString();

                                if ((string.Compare(config_id, "SITE_ID", true) == 0))
                                {
                                    txtSiteID.Text = config_value;
                                }
                                if ((string.Compare(config_id, "SERVICE_PROXY_ADDRESS", true) == 0))
                                {
                                    msServerProxyAddress = config_value;
                                }
                                if ((string.Compare(config_id, "WEB_SERVICE_TIMEOUT", true) == 0))
                                {
                                    // A blank value skips parsing and leaves the current timeout.
                                    // A failed parse sets 0, and the check below resets anything
                                    // under 2000, including 0 and negatives, to 60000: "1500"
                                    // gives 60000, while "30000" stays.
                                    if (!(string.IsNullOrWhiteSpace(config_value)))
                                        int.TryParse(config_value, out miWebServiceTimeout);

                                    if (miWebServiceTimeout < 2000)
                                    {
                                        miWebServiceTimeout = 60000;
                                    }
                                }
                                if ((string.Compare(config_id, "ZENDAVO_SERVER", true) == 0))
                                {
                                    // An empty ZENDAVO_SERVER value falls back to the machine name
                                    // instead of leaving the box blank.
                                    if (!(string.IsNullOrEmpty(config_value)))
                                    {
                                        txtServerName.Text = config_value;
                                    }
                                    else
                                    {
                                        txtServerName.Text = Environment.MachineName;
                                    }
                                }
                                if ((string.Compare(config_id, "SITE_NAME", true) == 0))
                                {
                                    txtSiteName.Text = config_value;
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "GetSavedValues()");
            }
        }

        /// <summary>
        /// Inputs are checked in order and the first failure stops the call. The key is encrypted
        /// before sending and the site ID is sent as typed. A null DataSet changes nothing. A
        /// DataSet with no tables means the site is unknown, and step 3 opens so it can be
        /// registered. A table without rows leaves confirmInd false, so the site counts as
        /// unconfirmed.
        /// </summary>
        private void GetConfirmation()
        {
            bool confirmInd = false; //default to not confirmed and only show the confirmation panel if we need to.

            try
            {
                if (!ValidateText(txtExportURL, "Export URL")) { return; }
                if (!ValidateText(txtKey, "Key")) { return; }
                if (!ValidateText(txtSiteID, "SiteID")) { return; }

                if (!IsGuid(txtSiteID.Text))
                {
                    ShowMessage("SiteID is not a valid GUID. Check to make sure it is formatted properly or \ruse the New SiteID button to generate a new one.");
                    txtSiteID.Focus();
                    return;
                }

                // The wait cursor is set only after validation passes, and finally restores it on
                // every path out of the try.
                Cursor.Current = Cursors.WaitCursor;

                using (SureScripts.ClientConfirmation ssws = OpenWebService())
                {
                    DataSet retDS = ssws.GetConfirmation(EncryptValue(txtKey.Text), txtSiteID.Text);

                    if (retDS != null)
                    {
                        //disable the external settings in case we are re-checking, to prevent misleading changes on the remote server.
                        txtExportURL.Enabled = false;
                        txtKey.Enabled = false;

                        ShowMessage("DataSet returned");
                        if (retDS.Tables.Count > 0)
                        {
                            ShowMessage("Table returned");
                            if (retDS.Tables[0].Rows.Count > 0)
                            {
                                ShowMessage("Rows returned");
                                txtServerName.Text = retDS.Tables[0].Rows[0]["server_name"].ToString();
                                txtSiteName.Text = retDS.Tables[0].Rows[0]["client_name"].ToString();
                                // Compared after ToUpper, so "y" or "Y" means confirmed; any other
                                // value, including empty, does not.
                                confirmInd = retDS.Tables[0].Rows[0]["confirm_ind"].ToString().ToUpper() == "Y";
                            }
                            if (confirmInd)
                            {
                                gbStep2.Enabled = false;
                                gbStep3.Enabled = false;

                                ((DSNEntry)cboDSN.SelectedItem).Confirmed = true;
                                ShowMessageBox("This client has already been confirmed.  Thank you.");
                            }
                            else
                            {
                                //disable the external settings to prevent misleading changes on the remote server.
                                txtExportURL.Enabled = false;
                                txtKey.Enabled = false;

                                gbStep3.Enabled = true;
                                ((DSNEntry)cboDSN.SelectedItem).Confirmed = false;
                                ShowMessageBox("This client has not yet been confirmed. \rPlease fill out the fields or check that it is correct and press Commit Details.");
                            }
                        }
                        else
                        {
                            ShowMessageBox("This site id has not been found on the server. Please confirm that it is correct before submitting.\r If submitted, it will be registered as the site id for this site.");
                            //ensure that the rest of the panel is enabled in this case.
                            gbStep3.Enabled = true;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "GetConfirmation()");
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        #endregion Sureservices db

        #region Web services

        private void CommitDetails()
        {
            Cursor.Current = Cursors.WaitCursor;

            bool commitConfirm = false;

            try
            {
                if (!ValidateText(txtExportURL, "Export URL")) { return; }
                if (!ValidateText(txtKey, "Key")) { return; }
                if (!ValidateText(txtSiteID, "SiteID")) { return; }
                if (!ValidateText(txtServerName, "Server Name")) { return; }
                if (!ValidateText(txtSiteName, "Site Name")) { return; }

                if (!IsGuid(txtSiteID.Text))
                {
                    ShowMessage("SiteID is not a valid GUID. Check to make sure it is formatted properly or \ruse the New SiteID button to generate a new one.");
                    txtSiteID.Focus();
                    return;
                }

                using (SureScripts.ClientConfirmation ssws = OpenWebService())
                {
                    commitConfirm = ssws.CommitConfirmation(EncryptValue(txtKey.Text), txtSiteID.Text, txtSiteName.Text, txtServerName.Text);

                    if (commitConfirm)
                    {
                        // Values are saved only after the service accepts the commit, so a refused
                        // commit leaves the local table unchanged; each SaveValue opens its own
                        // connection.
                        SaveValue("SITE_ID", txtSiteID.Text);
                        SaveValue("SITE_NAME", txtSiteName.Text);
                        SaveValue("ZENDAVO_SERVER", txtServerName.Text);

                        gbStep2.Enabled = false;
                        gbStep3.Enabled = false;

                        ShowMessageBox("This client has been confirmed.  Thank you.");
                    }
                    else
                    {
                        ShowMessageBox("Unable to confirm this client.  Please contact the development team for help.");
                    }
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "CommitDetails()");
            }
            finally
            {
                Cursor.Current = Cursors.Default;
            }
        }

        /// <summary>
        /// Whitespace-only text counts as empty; the warning names the field and focus moves to the
        /// box that failed.
        /// </summary>
        private bool ValidateText(TextBox txt, string Warning)
        {
            bool isvalid = false;
            if (string.IsNullOrEmpty(txt.Text.Trim()))
            {
                ShowMessageBox(string.Format("{0} is required.", Warning));
                txt.Focus();
                isvalid = false;
            }
            else
            {
                isvalid = true;
            }

            return isvalid;
        }

        #endregion Web services

        #region Encryption/Decryption required methods.

        /// <summary>
        /// Used only for the key sent to the service; it calls the library's Blowfish routine with
        /// the key constant that library provides.
        /// </summary>
        private string EncryptValue(string Value)
        {
            return GalraNo.Core.Cryptography.NGEncrypt.EncryptBlowFish(Value, GalraNo.Core.Cryptography.NGEncrypt.sNG_PASSWORD_KEY);
        }

        /// <summary>
        /// A leading "~" marks an encrypted value: the marker is dropped and the rest is decrypted.
        /// Any other value is returned unchanged, so a plain "sa" stays "sa". A null value throws
        /// on StartsWith, which the calling catch reports.
        /// </summary>
        private string DecryptValue(string Value)
        {
            Core.Cryptography.NGBlowFish blowFish = new Core.Cryptography.NGBlowFish();

            if (Value.StartsWith("~"))
            {
                return blowFish.DecryptString(Value.Substring(1));
            }
            else
            {
                return Value;
            }
        }
        #endregion Database Security

        #region Appsettings and related methods

        /// <summary>
        /// The pattern requires hex groups of 8-4-4-4-12 separated by hyphens, each brace optional
        /// on its own. A candidate with only one brace passes the pattern, but the Guid constructor
        /// then throws a FormatException, which the caller's catch reports.
        /// </summary>
        private bool IsGuid(string candidate)
        {
            bool isValid = false;

            // Configure the regular expression pattern - this is extremely lenient
            // as it will what look like GUIDs - i.e. 0000000-0000-0000-0000-000000000000
            Regex rx = new Regex(@"^(\{){0,1}[0-9a-fA-F]{8}\-[0-9a-fA-F]{4}\-[0-9a-fA-F]{4}\-[0-9a-fA-F]{4}\-[0-9a-fA-F]{12}(\}){0,1}$", RegexOptions.Compiled);

            if ((candidate != null) && (rx.IsMatch(candidate)))
            {
                // Convert the GUID to a .NET Guid object
                Guid convertedGuid = new Guid(candidate);

                isValid = true;
            }

            return isValid;
        }

        /// <summary>
        /// Tries an update first and inserts only when no row matched, so each config_id keeps a
        /// single row. New rows get 0 for both user columns and the server time for both
        /// timestamps, and the value is trimmed either way.
        /// </summary>
        private void SaveValue(string ConfigID, string ConfigValue)
        {
            using (DatabaseClient ng = OpenDBConnection())
            {
                string sqlUpdate = "update surescripts_config set config_value = @configvalue where config_id = @configid";

                if ((ng.ExecuteNonQuery(sqlUpdate, new SmartParam("@configid", ConfigID), new SmartParam("@configvalue", ConfigValue.Trim())) == 0))
                {
                    string sqlInsert = " insert into surescripts_config (config_id, config_value, created_by, create_timestamp, modified_by, modify_timestamp) values (@configid, @configvalue, 0, getdate(), 0, getdate())";

                    ng.ExecuteNonQuery(sqlInsert, new SmartParam("@configid", ConfigID), new SmartParam("@configvalue", ConfigValue.Trim()));
                }
            }
        }

        /// <summary>
        /// This path runs only when the DSN file is missing, so the combo box is not data-bound and
        /// Items.Add is allowed. Selecting the new index raises SelectedIndexChanged, which runs
        /// SetUpApp for that entry.
        /// </summary>
        private void AddDSN()
        {
            using (frmDSN DSNform = new frmDSN())
            {
                if (DSNform.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                {
                    int index = cboDSN.Items.Add(DSNform.GetDSN());
                    cboDSN.SelectedIndex = index;
                }
            }
        }

        private string GetDefaultProxyAddress()
        {
            string Address = string.Empty;

            try
            {
                System.Net.WebProxy proxy = System.Net.WebProxy.GetDefaultProxy();

                if (proxy.Address != null)
                {
                    if (proxy.Address.ToString().EndsWith("/"))
                    {
                        Address = string.Format("{0}://{1}:{2}", proxy.Address.Scheme, proxy.Address.Host, proxy.Address.Port);
                    }
                    else
                    {
                        Address = string.Format("{0}:{1}", proxy.Address.ToString(), proxy.Address.Port);
                    }
                }
            }
            catch (Exception ex)
            {
                CatchHandler(ex, "GetDefaultProxyAddress()");
            }

            return Address;
        }
        #endregion Appsettings and related methods
    }
}
