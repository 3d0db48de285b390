/*
 * Builds client environments, one per database. From a dictionary of ODBC data sources, each
 * selected source becomes a ClientDBEnvironment in a case-insensitive table keyed by its DSN. Each
 * environment reads the schema version through a short-lived connection. Sources that are not the
 * portal server database also load contact details and the "Default" global options, while the
 * portal server gets empty defaults. The environment acts as an ISession with a fixed service
 * user, so saves made through it are attributed to that user. RepositorySettings reads the server
 * address and service override from GaldaRelAutoUpgrade.dat, so SaveContactInfo can send contact
 * details to the server as well as the local database.
 */
using System;
using System.IO;
using GalraNo.Core.Generics;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Transport;
using GalraNo.Data;
using static GalraNo.Data.DBCommand;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core.Utilities;

namespace GalraNo.GaldaRel.ClientObjects
{    
    public class ClientDBEnvironments : DynamicPropertyItem
    {
        public ClientDBEnvironments(OdbcDataSourceDictionary obj, string ServerMachineName)
        {
            // Only sources marked IsSelected are added. The portal server check only writes to the
            // console and does not change which sources are kept.
            foreach (OdbcDataSource value in obj.Values)
            {
                if (value.IsPortalServerDB)
                {
                    Console.WriteLine("Is Server DB");
                }
                if (value.IsSelected)
                {
                    // Add normalises the DSN, so two sources whose DSNs differ only in case or
                    // surrounding spaces make Add throw out of this constructor.
                    Add(value.Dsn, new ClientDBEnvironment(value, ServerMachineName));
                }
            }
        }       
    }

    public sealed class ClientDBEnvironment : ISession 
    {
        public OdbcDataSource DSNSource;
        public string RootExportPath;
        public ZENDAVOContactInfo contactInfo { get; set; }
        private string m_LastErrorMessage = "";
        public NextMDDBSchemaVersion Version;
        public GlobalOptionsConfig GlobalOptions {get; set;}
        public ConfigurationWizardOptions ConfigurationOptions;
             
        public ClientDBEnvironment(OdbcDataSource obj, string sharemachine_name)
        {
            // Assigned before the try block, so ToString and ISession.Environment still work if
            // the rest of construction fails.
            this.DSNSource = obj;
            // The constructor never throws; failures go to LastErrorMessage. Members not yet
            // assigned stay null, so check LastErrorMessage before using contactInfo,
            // GlobalOptions or ConfigurationOptions.
            try
            {
                // The connection is opened only to read the schema version and is disposed at the
                // end of the block.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(obj))
                {
                    this.Version = cdb.Version;
                    ConfigurationOptions = new ConfigurationWizardOptions();
                }

                if (!obj.IsPortalServerDB)
                {
                    ZENDAVOContactInfoData zendavo = new ZENDAVOContactInfoData();
                    // Contact info is fetched by this machine's name and then tagged with the data
                    // source's database name.
                    this.contactInfo = zendavo.Fetch(System.Environment.MachineName, "ZENDAVO CONTACT INFO");
                    this.contactInfo.DBName = obj.DatabaseName;

                    // Options are loaded for the "Default" profile on this data source before they
                    // are exposed through GlobalOptions.
                    GlobalOptionsConfig globalOptions = new GlobalOptionsConfig(obj, "Default");
                    globalOptions.LoadSettings();
                    this.GlobalOptions = globalOptions;
                }
                else
                {
                    // The portal server database gets new, unloaded objects instead.
                    this.contactInfo = new ZENDAVOContactInfo();
                    this.GlobalOptions = new GlobalOptionsConfig();
                }
                
            }
            catch (Exception E)
            {
                m_LastErrorMessage = E.Message;
            }
        }
        // ------------------------------------------------------------------
        public override string ToString()
        {
            return DSNSource.Dsn;
        }
        // ------------------------------------------------------------------
        public string LastErrorMessage
        {
          get { return m_LastErrorMessage;  }
        }
        // ------------------------------------------------------------------
        public void SaveContactInfo(string instanceName, string appName)
        {
            try
            {
                // RepositorySettings reads GaldaRelAutoUpgrade.dat in its constructor. A missing
                // or malformed file therefore throws here, before the local save, and nothing is
                // saved.
                RepositorySettings repSettings = new RepositorySettings();
                ZENDAVOContactInfoData zendavo = new ZENDAVOContactInfoData(this);
                // The local save is attributed to the fixed ISession user. If it throws, the
                // server copy is not sent.
                zendavo.Save(this.contactInfo, ((ISession)this).User);

                // Save it to the management service too
                // -------------------------------------
                IMessageTransport Comm = TransportLayerFactory.Create(
                    repSettings.CompressionEnabled, repSettings.ServerAddress,
                    string.Empty, enumCertificateTypes.ClientCertificate,
                    repSettings.TcpipPort,
                    string.Empty, repSettings.ProxyServer, string.Empty,
                    repSettings.ServerDBProfile, string.Empty);

                // Sends to the server profile taken from RepositorySettings. Transport errors also
                // end up in LastErrorMessage instead of propagating.
                Comm.SaveContactInfo(repSettings.ServerDBProfile, this.contactInfo);

            }
            catch (Exception E)
            {
                m_LastErrorMessage = E.Message;
            } 
        }


        public void SaveGlobalOptions(ClientDatabaseConnection cdb)
        {
            try
            {
                // Passed by ref, as Save requires. If the constructor failed and left
                // GlobalOptions null, this throws and is recorded like any other error.
                this.GlobalOptions.Save(ref cdb);
            }
            catch (Exception E)
            {
                m_LastErrorMessage = E.Message;
            } 
        }

        #region ISession Implementation
        NGWebEntity ISession.User
        {
            get
            {
                // A new entity is built on every read, so nothing set on it persists between
                // calls.
                return new NGWebEntity("-50", "GalraNo Services");
            }
            
        }

        string ISession.CurrentUserId
        {
            get
            {
                return ((ISession)this).User.Id;
            }
        }
        string ISession.Environment
        {
            get
            {
                return  this.DSNSource.Dsn;
            }
            // The setter ignores its value, so the environment name always follows DSNSource.Dsn.
            set  {  }
        }

        string ISession.LogTargetName
        {
            // Always empty, and assignments are ignored.
            get { return string.Empty; }
            set {  }
        }
        #endregion ISession Implementation
    }

    [Serializable]
    public class RepositorySettings 
    {
        /// <summary>
        /// Reads the same file twice, once for the address and once for the service override. Any
        /// exception from reading it propagates to the caller.
        /// </summary>
        public RepositorySettings()
        {
            ServerDBProfile = "galdarel_zendavo";  // this string was ported from the config file setting
            ServerAddress = GetCertificateServerAddress();
            TcpipPort = ExtractPortNumber(ServerAddress);
            ServerAddress = ServerAddress.Replace(":" + TcpipPort, string.Empty);
            ServerAddress = ServerAddress.Replace("https://", string.Empty);
            ServerAddress = ServerAddress.Replace("http://", string.Empty);
            CompressionEnabled = true;
            ProxyServer = string.Empty;
            ServiceOverride = GetCertificateServerServiceOverride(); 
        }
        //------------------------------------------------
        public string ProxyServer { get; set; }
        //------------------------------------------------
        public bool CompressionEnabled { get; set; }
        //------------------------------------------------
        public string ServerAddress { get; set; }
        //------------------------------------------------
        public string TcpipPort { get; set;}
        //------------------------------------------------
        public string ServerDBProfile { get; set;}
        //------------------------------------------------
        public string ServiceOverride { get; set; }
        //------------------------------------------------
    

        //------------------------------------------
        private string GetCertificateServerAddress()
        {
            string retVal = string.Empty;

            System.Xml.XmlDocument xdoc = new System.Xml.XmlDocument();
            // Setting XmlResolver to null stops the document from fetching external DTDs or
            // entities while it loads.
            xdoc.XmlResolver = null;
            // The file on the C: drive is used in preference to the copy beside the executable.
            if (System.IO.File.Exists("C:\\\\GaldaRelAutoUpgrade.dat"))
            {
                xdoc.Load("C:\\\\GaldaRelAutoUpgrade.dat");
            }
            else
            {
                xdoc.Load( UtilityFunctions.GetExecutableFolder(true) + "GaldaRelAutoUpgrade.dat");
            }

            System.Xml.XmlNodeList nlist = xdoc.GetElementsByTagName("CertificateServerURI");
            // Only the first CertificateServerURI element is used; if there is none, the address
            // is empty.
            if (nlist.Count > 0) retVal = nlist[0].InnerText;
            return retVal;
        }
        //------------------------------------------
        private string ExtractPortNumber(string url)
        {
            string urlstr = url;
            string[] splits = urlstr.Split(new char[] { ':' });
            // The split also counts the scheme's colon, so a port is taken only when there are
            // three or more parts. The last part is then returned as the port.
            if (splits.Length <= 2) return "443";
 
            return splits[splits.Length - 1];
        }
        //------------------------------------------
        private string GetCertificateServerServiceOverride()
        {
            string retVal = string.Empty;

            System.Xml.XmlDocument xdoc = new System.Xml.XmlDocument();
            xdoc.XmlResolver = null;
            // The copy on the C: drive takes priority, as it does for the address.
            if (System.IO.File.Exists("C:\\\\GaldaRelAutoUpgrade.dat"))
            {
                xdoc.Load("C:\\\\GaldaRelAutoUpgrade.dat");
            }
            else
            {
                xdoc.Load( UtilityFunctions.GetExecutableFolder(true) + "GaldaRelAutoUpgrade.dat");
            }
            System.Xml.XmlNodeList nlist = xdoc.GetElementsByTagName("ServiceOverride");
            // Empty when the file has no ServiceOverride element.
            if (nlist.Count > 0) retVal = nlist[0].InnerText;
            return retVal;

        }
        //------------------------------------------
    }


}
