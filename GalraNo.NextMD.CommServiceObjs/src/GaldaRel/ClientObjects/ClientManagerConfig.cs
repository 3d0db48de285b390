/*
 * Holds installation settings for a client manager. The parameterless constructor gives blank
 * values. The bool constructor reads encryption, site name, certificate name and a password from
 * appSettings, and takes the install folder and machine names from the local system.
 * ValidateSettings checks that a real site name has been entered, and ToString produces a readable
 * dump with the password masked. Both constructors report errors to ExceptionHandler, with its GUI
 * flag switched off, instead of throwing.
 */
using System;
using System.Text;
using System.Net;
using System.Xml.Serialization;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.ClientObjects
{
    [Serializable]
    public class ClientManagerConfig
    {
        private const string CFG_DSN_SELECTIONS_FILE = "GaldaRelServerCfg.Selections.Xml";
        private const string CFG_ENABLE_ENCRYPTION = "EnableEncryption";
        private const string CFG_FLD_NAME = "DefaultCertName";
        private const string CFG_FLD_BASE_PORT = "DefaultBasePort";
        private const string CFG_FLD_SITE_NAME = "DefaultSeiteName";
        private const string CFG_FLD_DEF_INSTALL_DIR = "DefaultInstallDir";
        private const string CFG_FLD_CONFIG_PASSWORD = "pwd";

        private bool m_EnableEncryption;
        private string m_RootDirectory;
        private string m_CertifcateName;
        private string m_SiteName;
        /// <summary>
        /// Host name from DNS, exposed as InstallMachineName. It can differ from
        /// m_CurrentMachineName, which comes from Environment.MachineName.
        /// </summary>
        private string m_MachineName;
        private string m_InstanceName;
        private string m_CurrentMachineName;
        private string m_ConfigPassword;
        /// <summary>
        /// Starts true, and only the UseDefaultInstance setter changes it.
        /// </summary>
        private bool m_UseDefaultInstance = true;

        // ------------------------------------------------------------------------------------
        public ClientManagerConfig()
        {
            try
            {
                // Every string field is set to String.Empty here, so ToString meets no null after
                // this constructor.
                m_UseDefaultInstance = true;
                m_EnableEncryption = false;
                m_RootDirectory = String.Empty;
                m_CertifcateName = String.Empty;
                m_SiteName = String.Empty;
                m_MachineName = String.Empty;
                m_InstanceName = String.Empty;
                m_CurrentMachineName = String.Empty;
                m_ConfigPassword = String.Empty;
            }
            catch (Exception except)
            {
                // Handle the exception: A default constructor probably 
                // should not throw an exception. Its purpose is to return a
                // newly instantiated container
                ExceptionHandler.ShowGUI = false;
                // ShowGUI is set to false before the exception is reported and is not restored
                // afterwards.
                ExceptionHandler.HandleException(except);
            }
        }
        // ------------------------------------------------------------------------------------
        public ClientManagerConfig(bool loadFromConfigFile)
        {
            try
            {
                // AppSettings returns null for a missing key, so a missing or empty
                // EnableEncryption falls back to "false".
                string strEncryption = System.Configuration.ConfigurationManager.AppSettings[CFG_ENABLE_ENCRYPTION];
                if (String.IsNullOrEmpty(strEncryption)) { strEncryption = "false"; }
                m_EnableEncryption = UtilityFunctions.ConvertToBool(strEncryption);
                // Site name, certificate name and password stay null when their keys are absent.
                m_SiteName = System.Configuration.ConfigurationManager.AppSettings[CFG_FLD_SITE_NAME];
                m_CertifcateName = System.Configuration.ConfigurationManager.AppSettings[CFG_FLD_NAME];
                m_ConfigPassword = System.Configuration.ConfigurationManager.AppSettings[CFG_FLD_CONFIG_PASSWORD];

                // The install folder comes from the running executable, not from configuration.
                m_RootDirectory = UtilityFunctions.GetExecutableFolder(false);
                m_MachineName = System.Net.Dns.GetHostName();
                m_CurrentMachineName = System.Environment.MachineName;
                // m_InstanceName is fixed at "Default" and appears only in ToString; the
                // InstanceName property reads the machine name instead.
                m_InstanceName = "Default";
            }
            catch (Exception except)
            {
                // Handle the exception: A default constructor probably 
                // should not throw an exception. Its purpose is to return a
                // newly instantiated container
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(except);
            }
        }
        // ------------------------------------------------------------------------------------
        public bool EnableEncryption
        {
            get { return m_EnableEncryption; }
            set { m_EnableEncryption = value; }
        }
        // ------------------------------------------------------------------------------------
        public string RootDirectory
        {
            get { return m_RootDirectory; }
            set { m_RootDirectory = value; }
        }
        // ------------------------------------------------------------------------------------
        public string CertificateName
        {
            get { return m_CertifcateName; }
            set { m_CertifcateName = value; }
        }
        // ------------------------------------------------------------------------------------
        public string SiteName
        {
            get { return m_SiteName; }
            set { m_SiteName = value; }
        }
        // ------------------------------------------------------------------------------------
        public bool UseDefaultInstance
        {
            get { return m_UseDefaultInstance; }
            set { m_UseDefaultInstance = value; }
        }
        // ------------------------------------------------------------------------------------
        public string InstallMachineName
        {
            get { return m_MachineName; }
            set { m_MachineName = value; }
        }
        // ------------------------------------------------------------------------------------
        public string InstanceName
        {
            // Returns the current machine name on every read, not the value of m_InstanceName.
            get { return System.Environment.MachineName; }
        }
        // ------------------------------------------------------------------------------------
        [XmlIgnore]
        public string CurrentMachineName
        {
            // This returns m_CurrentMachineName, the local machine name, and not m_MachineName.
            get { return m_CurrentMachineName; }

        }
        // ------------------------------------------------------------------------------------
        public string ConfigurationPassword
        {
            get { return m_ConfigPassword; }
            set { m_ConfigPassword = value; }
        }
        // ------------------------------------------------------------------------------------
        public string ValidateSettings()
        {
            string Msg = String.Empty;
            try
            {
                // A null site name is replaced with an empty string on the object itself, so
                // validation can change SiteName.
                if (SiteName == null) SiteName = String.Empty;

                // The test ignores case and surrounding spaces, so " replace me " also fails. An
                // empty return string means the settings passed.
                if (SiteName == String.Empty || SiteName.ToUpper().Trim() == "REPLACE ME")
                {
                    Msg = "Please Specify an Site Installation Name!\n Typically this is the short name of the Institution at which this\nSoftware is being installed";
                }
            }
            catch (Exception except)
            {
                Msg = except.Message;
                ExceptionHandler.HandleException(except);
            }

            return Msg;
        }
        // ------------------------------------------------------------------------------------
        public override string ToString()
        {
            try
            {
                // After the configuration constructor, a missing appSettings key leaves a null
                // field. Calling ToString on it throws, and the catch returns the fixed error
                // text.
                System.Text.StringBuilder sbOut = new System.Text.StringBuilder("Configuration Settings Information\r\n");
                sbOut.AppendFormat("{0}={1}\r\n", "m_UseDefaultInstance", m_UseDefaultInstance.ToString());
                sbOut.AppendFormat("{0}={1}\r\n", "m_EnableEncryption", m_EnableEncryption.ToString());
                sbOut.AppendFormat("{0}={1}\r\n", "m_RootDirectory", m_RootDirectory.ToString());
                sbOut.AppendFormat("{0}={1}\r\n", "m_CertifcateName", m_CertifcateName.ToString());
                sbOut.AppendFormat("{0}={1}\r\n", "m_SiteName", m_SiteName.ToString());
                sbOut.AppendFormat("{0}={1}\r\n", "m_MachineName", m_MachineName.ToString());
                sbOut.AppendFormat("{0}={1}\r\n", "m_InstanceName", m_InstanceName.ToString());
                sbOut.AppendFormat("{0}={1}\r\n", "m_CurrentMachineName", m_CurrentMachineName.ToString());
                // The configuration password is masked in this string.
                sbOut.AppendFormat("{0}={1}\r\n", "m_ConfigPassword", "********");
                return sbOut.ToString();
            }
            catch (Exception except)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(except);
                return "Error in To String()";
            }

        }
        // ------------------------------------------------------------------------------------

    }
}
