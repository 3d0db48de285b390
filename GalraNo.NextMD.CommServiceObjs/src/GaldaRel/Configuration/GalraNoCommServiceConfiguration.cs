/*
 * Builds the set of queue processor configurations a service instance will run, one
 * GaldaRelSystemConfigInfo per plugin and data source, and can write the selected data sources
 * back out as XML. GaldaRelClientSystemConfiguration first loads its plugins from two manifest
 * files. It then either walks a supplied data-source dictionary or parses an XML string whose DSN,
 * PLUGIN and LOGGING attributes arrive as parser events that fill SelectedODBCEntries and the
 * list. InitializeQueue is the shared step: for each plugin whose scope fits the database, it
 * builds and loads a config and adds it unless the same name and site identifier were already
 * seen. Both load paths call it for production databases before non-production ones. Most failures
 * are recorded in LastErrorMessage rather than thrown.
 */
using System;
using System.Collections;
using System.Text;
using GalraNo.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using System.Collections.Generic;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Messages.Extensions;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.GaldaRel.Configuration
{
	// <summary>
	/// Summary description for GalraNoCommServiceConfiguration.
	/// </summary>
	public class GalraNoCommServiceConfiguration
	{
		public ArrayList			SelectedODBCEntries = new ArrayList();

		public GalraNoCommServiceConfiguration()
		{
		}
	}
	


	// <summary>
	/// Summary description for GaldaRelSystemConfigInfo.
	/// </summary>
	public class GaldaRelSystemConfigInfo
	{
		public GaldaRelSystemConfigInfo()
		{
			Configuration = null;
			CustomUIControl = null;
		}

		public GaldaRelSystemConfigInfo(iQueueProcessorConfig cfg)
		{
			Configuration = cfg;
			CustomUIControl = null;
		}

		public GaldaRelSystemConfigInfo(iQueueProcessorConfig cfg, object customControl)
		{
			Configuration = cfg;
			CustomUIControl = customControl;
		}

		/// <summary>
		/// The queue processor settings this entry stands for; null when the parameterless
		/// constructor is used.
		/// </summary>
		public iQueueProcessorConfig Configuration {get;set;}
        public object CustomUIControl { get; set; }//UI for responsable applications
	}

	
	// <summary>
	/// Summary description for GaldaRelClientSystemConfiguration.
	/// </summary>
    public class GaldaRelClientSystemConfiguration : List<GaldaRelSystemConfigInfo>
    {
        /// <summary>
        /// Node and attribute names are compared upper-cased and trimmed, so the XML may use any
        /// case.
        /// </summary>
        private const string XML_NODE_DSN = "DSN";
        private const string XML_NODE_PLUGIN = "PLUGIN";
        private const string XML_ATT_NAME = "NAME";
        private const string XML_ATT_UID = "UID";
        private const string XML_ATT_PWD = "PWD";
        private const string XML_ATT_USE_SSPI = "USE_SSPI";
        private const string XML_ATT_PLUGIN_NAME = "PLUGIN_NAME";
        /// <summary>
        /// Same text as XML_NODE_DSN, but matched only among the attributes of a PLUGIN node.
        /// </summary>
        private const string XML_ATT_PLUGIN_DSN = "DSN";
        private const string XML_ATT_IS_PRODUCTION = "IS_PRODUCTION";
        private const string XML_ATT_IS_PORTAL_SERVER = "IS_PORTAL_SERVER";
        private const string XML_NODE_LOGGING = "LOGGING";
        private const string XML_ATT_RETENTION_IN_DAYS = "RETENTIONINDAYS";

        /// <summary>
        /// Data sources chosen for this instance, in the order they were selected or parsed.
        /// InitializeQueue's callers, ToString and ToXMLString all read from it.
        /// </summary>
        public ArrayList SelectedODBCEntries = new ArrayList();
        public GaldaRelQueueProcessorPlugins Plugins = new GaldaRelQueueProcessorPlugins();
        protected OdbcDataSourceDictionary DataSources = new OdbcDataSourceDictionary();
        /// <summary>
        /// Remembers the last PLUGIN_NAME attribute, so a following DSN attribute knows which
        /// plugin to build.
        /// </summary>
        private string CurrentPluginName = "";
        /// <summary>
        /// Set from the Enabled flag of the last initialized config whose name contains LANTETO or
        /// MAIL-ORDER.
        /// </summary>
        public bool IsLanteToEnabled = false;
        /// <summary>
        /// Set by a DSN NAME attribute, so the UID, PWD and flag attributes that follow apply to
        /// that entry. If the lookup fails it stays null and those attributes are ignored.
        /// </summary>
        private OdbcDataSource CurrentDataSource;
        private string m_LastErrorMessage = "";
        /// <summary>
        /// Keys are config name plus site identifier, and values are the site identifier.
        /// InitializeQueue reads it without a null check, so each load path creates it first.
        /// </summary>
        private Dictionary<string, string> initializedQueues = null;

        // <summary>
        // Query database for configuration parameters
        // </summary>
        // <param name="dsns">Array of database information</param>
        // <param name="instanceName">Used to identify which queue processors should be installed/processed</param>
        // <param name="configurationInformation">XML configuration information</param>		
        public GaldaRelClientSystemConfiguration(ref OdbcDataSourceDictionary dsns, string instanceName, string configurationInformation)
        {
            try
            {
                this.Clear();
                SelectedODBCEntries.Clear();

                // Plugins come from the base manifest and then the extensions manifest; both are
                // loaded before any config object is created.
                Plugins.LoadFromManifestFile("QueueProcessor.Plugins.txt");
                Plugins.LoadFromManifestFile("QueueProcessor.Plugins.extensions.txt");

                // The boolean result is not kept, so callers learn of problems only through
                // LastErrorMessage.
                LoadConfigurationFile(configurationInformation, instanceName);
            }
            catch (Exception ex)
            {
                // Exceptions go to ExceptionHandler, so the constructor returns a possibly partial
                // list instead of throwing.
                ExceptionHandler.HandleException(ex);
            }
        }

        public GaldaRelClientSystemConfiguration(ref OdbcDataSourceDictionary dsns, string instanceName)
        {
            try
            {
                this.Clear();
                SelectedODBCEntries.Clear();
                // Created here because this path calls InitializeQueue directly, without
                // LoadConfigurationFile.
                initializedQueues = new Dictionary<string, string>();

                Plugins.LoadFromManifestFile("QueueProcessor.Plugins.txt");
                Plugins.LoadFromManifestFile("QueueProcessor.Plugins.extensions.txt");

                // First pass takes selected production data sources only, so their queues claim
                // name and site pairs in initializedQueues before the non-production pass.
                foreach (OdbcDataSource odb in dsns.Values)
                {
                    if (odb.IsSelected && odb.IsProductionDatabase)
                    {
                        Logger.Info("Loading Plug-in information for DSN : " + odb.Dsn);
                        SelectedODBCEntries.Add(odb.Clone());
                        InitializeQueue(odb, instanceName);
                    }
                }

                // Second pass takes the selected non-production data sources. A config whose name
                // and site match one from the first pass is logged and skipped.
                foreach (OdbcDataSource odb in dsns.Values)
                {
                    if (odb.IsSelected && !odb.IsProductionDatabase)
                    {
                        Logger.Info("Loading Plug-in information for DSN : " + odb.Dsn);
                        SelectedODBCEntries.Add(odb.Clone());
                        InitializeQueue(odb, instanceName);
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex);
            }
        }

        /// <summary>
        /// Loads no plugins and leaves initializedQueues null; the list stays empty.
        /// </summary>
        public GaldaRelClientSystemConfiguration()
        {
            this.Clear();
            SelectedODBCEntries.Clear();
        }

        /// <summary>
        /// Builds one config per plugin for a data source and returns text notes about null configs
        /// and plugin errors instead of failing on them. An exception is stored in
        /// m_LastErrorMessage together with the notes so far, then rethrown.
        /// </summary>
        private string InitializeQueue(OdbcDataSource odb, string instanceName)
        {
            string result = "";
            try
            {
                foreach (GaldaRelQueueProcessorPlugin p in Plugins.Values)
                {
                    // ClientDB plugins are skipped on a portal server database, and PortalServerDB
                    // plugins are skipped on a client database; other scopes run on both.
                    if (odb.IsPortalServerDB && p.Scope == Attributes.QueueProcessorScope.ClientDB)
                    {
                        //continue, do not initialize client db queue on Portal Server DB
                        continue;
                    }
                    else if (!odb.IsPortalServerDB && p.Scope == Attributes.QueueProcessorScope.PortalServerDB)
                    {
                        //continue, do not initialize Portal Server queue processors for client DBs
                        continue;
                    }
                    else
                    {
                        iQueueProcessorConfig cfg_cfg = p.CreateConfigObject(odb, instanceName);
                        // A plugin that returns no config is noted in the result and skipped.
                        if (cfg_cfg == null)
                        {
                            result += " -- NULL CONFIG" + p.PluginName;
                            continue;
                        }
                        cfg_cfg.LoadSettings();
                        if (cfg_cfg.EnableLogFile)
                        {
                            Logger.Info("-- : " + p.PluginName);
                        }

                        object customUI = p.CreateUIConfigObject(cfg_cfg);
                        // The cast requires every plugin config to derive from
                        // QueueProcessorConfigBase; otherwise it throws, and the catch below
                        // records the error and rethrows.
                        string sysID = ((QueueProcessorConfigBase)cfg_cfg).SiteIdentifier;

                        // The value comparison separates keys that concatenate alike. Name Q1 with
                        // site 5 and name Q with site 15 both give key Q15, but the stored value 5
                        // differs from 15, so the second is still added.
                        if (initializedQueues.ContainsKey(cfg_cfg.Name + sysID) && sysID == initializedQueues[cfg_cfg.Name + sysID])
                        {
                            if (cfg_cfg.EnableLogFile)
                            {
                                Logger.Error(String.Format("InitializeQueue Application Error. Queue Processor: {0} with SiteID/SystemID: {1} is already running. This is a duplicate instance. Please check.", cfg_cfg.Name, sysID));
                            }
                        }
                        else if (cfg_cfg != null)
                        {
                            Add(new GaldaRelSystemConfigInfo(cfg_cfg, customUI));
                        }
                        else
                        {
                            result += " -- NULL CONFIG" + p.PluginName;
                        }

                        // Only a non-empty site identifier is recorded, so configs without one are
                        // never rejected as duplicates.
                        if (!string.IsNullOrEmpty(sysID) && !initializedQueues.ContainsKey(cfg_cfg.Name + sysID))
                        {
                            initializedQueues.Add(cfg_cfg.Name + sysID, sysID);
                        }


                        // The name is upper-cased before matching, so case does not matter. If
                        // several configs match, the last one initialized sets the flag.
                        if (cfg_cfg.Name.ToUpper().Contains("LANTETO") || cfg_cfg.Name.ToUpper().Contains("MAIL-ORDER"))
                        {
                            IsLanteToEnabled = cfg_cfg.Enabled;
                        }

                        // Each plugin error is appended on a new line after the plugin's creation
                        // description.
                        if (p.LastErrorMessage != "")
                        {
                            result += "\r\n";
                            result += p.ToCreateConfigObjectString();
                            result += p.LastErrorMessage;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                m_LastErrorMessage = ex.Message + result;
                throw ex;
            }
            return result;
        }

        /// <summary>
        /// Parses the XML, then initializes queues for the parsed data sources: production ones
        /// first, then non-production ones, skipping any database CheckDuplicateDB flags. Returns
        /// false on a nonzero parse result or an unexpected exception; per-database failures only
        /// update m_LastErrorMessage.
        /// </summary>
        private bool LoadConfigurationFile(string configurationinfo, string instanceName)
        {
            bool result = true;
            string pluginInitializeResults = "";
            int updateConfigOptionCount = -1;
            try
            {
                // Reset on every load, so duplicates are judged only among queues of this load.
                initializedQueues = new Dictionary<string, string>();
                XMLGenericParser tr = new XMLGenericParser();
                // Attribute events fill SelectedODBCEntries, and for PLUGIN nodes the list itself,
                // while parsing runs, so the entries exist before the loops below.
                tr.OnAttributeValue += new evtOnGenParserAttributeValue(tr_OnAttributeValue);
                // An empty string skips parsing and initialization, and the method returns true.
                if (configurationinfo != "")
                {
                    // A parser return value of 0 counts as success.
                    result = (tr.ParseXMLString(configurationinfo) == 0);
                    foreach (OdbcDataSource odb in SelectedODBCEntries)
                    {
                        bool isGaldaRelServerDB = false;

                        try
                        {
                            //query config_options and update names prior to initializing/process queues to catch other duplicate instances
                            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(odb))
                            {
                                try
                                {
                                    // Both renames run in one transaction. updateConfigOptionCount
                                    // starts at -1 and holds the row count of the last completed
                                    // statement; the finally block commits when it is not -1 and
                                    // rolls back otherwise.
                                    cdb.BeginSmartTransaction();
                                    // REPLACE changes only the matched part of app_name, so
                                    // LanteTo Queue becomes ePrescribing Mail-Order Queue, which
                                    // still contains MAIL-ORDER for the check in InitializeQueue.
                                    updateConfigOptionCount = cdb.ExecuteNonQuery(@"IF EXISTS (SELECT * FROM configuration_options WHERE app_name LIKE 'lanteto%' ) UPDATE configuration_options SET app_name = REPLACE(app_name, 'LanteTo', 'ePrescribing Mail-Order') WHERE app_name LIKE 'lanteto%' AND instance_name = p1;",
                                        new SmartParam("p1", instanceName));

                                    updateConfigOptionCount = cdb.ExecuteNonQuery(@"IF EXISTS (SELECT * FROM configuration_options WHERE app_name LIKE 'surescripts%' ) UPDATE configuration_options SET app_name = REPLACE(app_name, 'Surescripts', 'ePrescribing Retail') WHERE app_name LIKE 'surescripts%' AND instance_name = p1;",
                                        new SmartParam("p1", instanceName));
                                }
                                catch (Exception ex)
                                {
                                    m_LastErrorMessage = ex.Message;
                                }
                                finally
                                {
                                    if (updateConfigOptionCount > -1)
                                    {
                                        cdb.CommitSmartTransaction();
                                    }
                                    else
                                    {
                                        cdb.RollbackSmartTransaction();
                                    }
                                }

                                // Checked after the transaction ends, so a DBNAME row that
                                // CheckDuplicateDB inserts is outside it.
                                isGaldaRelServerDB = CheckDuplicateDB(cdb);
                            }

                            // This first loop initializes production databases only, and a flagged
                            // database gets no queues.
                            if (odb.IsProductionDatabase && !isGaldaRelServerDB)
                            {
                                pluginInitializeResults += InitializeQueue(odb, instanceName);
                            }
                        }
                        catch (Exception ex)
                        {
                            // A failure on one database is recorded, and the loop moves on to the
                            // next.
                            m_LastErrorMessage = ex.Message;
                        }
                    }

                    //initialize queue processor for other client DBs, but not for the duplicate/GaldaRel DB
                    foreach (OdbcDataSource odb in SelectedODBCEntries)
                    {
                        bool isGaldaRelServerDB = false;

                        // CheckDuplicateDB runs again on a new connection. An exception from
                        // creating the connection is not caught in this loop, so it reaches the
                        // outer catch and the method returns false.
                        using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(odb))
                        {
                            isGaldaRelServerDB = CheckDuplicateDB(cdb);
                        }

                        if (!odb.IsProductionDatabase && !isGaldaRelServerDB)
                        {
                            try
                            {
                                pluginInitializeResults += InitializeQueue(odb, instanceName);
                            }
                            catch (Exception ex)
                            {
                                m_LastErrorMessage = ex.Message;
                            }
                        }
                    }
                }

                // Any plugin notes replace whatever message the loops recorded.
                if (pluginInitializeResults != "")
                {
                    m_LastErrorMessage = pluginInitializeResults;
                   
                }
                
            }
            catch (Exception ex)
            {
                result = false;
                m_LastErrorMessage = ex.Message + pluginInitializeResults;
            }

            return result;

        }
        //verify that the database being processed is not the same as the database containing the APPS_ODBC_ENTRIES table
        private bool CheckDuplicateDB(ClientDatabaseConnection cdb)
        {
            bool result = false;
            try
            {
                // Compares the stored DBNAME option with server.database of this connection, both
                // trimmed and lower-cased. Stored SRV1.ClinicA matches SRV1.CLINICA and returns
                // false, while SRV2.ClinicA returns true, meaning the settings were made for
                // another database.
                string ngDB = cdb.NGServerName + "." + cdb.NGDatabase;
                // A connection flagged as the GaldaRel server database is not checked and returns
                // false.
                if (!cdb.IsGaldaRelServerDB)
                {
                    string currentDBName = cdb.ExecuteSmartValue("SELECT OPTION_VALUE FROM CONFIGURATION_OPTIONS WHERE APP_NAME = 'DBNAME' AND INSTANCE_NAME = 'DEFAULT' AND KEY_NAME = 'DBNAME'").GetString();
                    if (!string.IsNullOrEmpty(currentDBName)  && currentDBName.Trim().ToLower() != ngDB.Trim().ToLower())
                    {
                        result = true;
                        m_LastErrorMessage = "Prod database settings present in this database. Please check settings.";
                    }
                    else
                    {
                        result = false;
                    }

                    // With no stored name, the current server.database is written so later runs
                    // have a value to compare; this call returns false.
                    if (String.IsNullOrEmpty(currentDBName))
                    {
                        string dbNameInsert = @"INSERT INTO CONFIGURATION_OPTIONS 
                                                                (app_name, instance_name, key_name, option_value, created_by, create_timestamp, modified_by, modify_timestamp) 
                                                                VALUES ('DBNAME', 'DEFAULT', 'DBNAME', @option_value, -50, GETUTCDATE(), -50, GETUTCDATE())";
                        cdb.ExecuteNonQuery(dbNameInsert, new SmartParam("@option_value", ngDB));

                    }
                }

               
            }
            catch (Exception ex)
            {
                // Errors are logged and false is returned, so a failed check lets queue
                // initialization go ahead.
                Logger.Error(UtilityFunctions.RecursiveExceptionMessage(ex));
            }


            return result;
        }



        // <summary>
        // debugging
        // </summary>        
        // <returns>info about which systems are loaded (debugging)</returns>
        public override string ToString()
        {
            StringBuilder sb = new StringBuilder();

            // Lists each data source followed by the configs whose Dsn matches it; entries with a
            // null Configuration are skipped.
            foreach (OdbcDataSource odb in SelectedODBCEntries)
            {
                sb.Append(odb.ToString() + "\r\n\r\n");

                foreach (GaldaRelSystemConfigInfo info in this)
                {
                    iQueueProcessorConfig p = info.Configuration;
                    if (p != null && p.DSNEntry.Dsn == odb.Dsn)
                    {
                        sb.Append(p.Name + "\r\n");
                        sb.Append(p.ToString() + "\r\n\r\n");
                    }
                }
            }
            return sb.ToString();
        }

        // <summary>
        // error message from loading config
        // </summary>
        public string LastErrorMessage
        {
            get { return m_LastErrorMessage; }
        }

        // <summary>
        // Converts configuration object to xml...
        // </summary>
        // <returns>XML information</returns>
        
        public string ToXMLString()
        {
            StringBuilder sb = new StringBuilder();
            GalraNo.Core.Cryptography.NGBlowFish bfc = new GalraNo.Core.Cryptography.NGBlowFish();

            sb.Append("<config><dsns>");
            foreach (OdbcDataSource odb in SelectedODBCEntries)
            {
                // Uid and password are encrypted and prefixed with ~, the marker HandleDSNNode
                // looks for to decrypt them when the XML is read back. Only dsn elements are
                // written, not plugin or logging settings.
                sb.AppendFormat("<dsn name=\"{0}\" uid=\"{1}\" pwd=\"{2}\" use_sspi=\"{3}\" is_production=\"{4}\" is_portal_server=\"{5}\" />\r\n",
                    UtilityFunctions.FormatStringXml(odb.Dsn),
                    UtilityFunctions.FormatStringXml("~" + bfc.EncryptString(odb.Uid)),
                    UtilityFunctions.FormatStringXml("~" + bfc.EncryptString(odb.Password)),
                    odb.UseWindowsAuthentication ? "true" : "False", odb.IsProductionDatabase ? "true" : "False", odb.IsPortalServerDB ? "true" : "False"
                    );
            }
            sb.Append("</dsns>");
            sb.Append("</config>");

            return sb.ToString();
        }

        private void tr_OnAttributeValue(string parent, string node_name, string attr_name, object val)
        {
            try
            {
                // An unknown node name throws, but the catch only records the message, so the
                // exception does not reach the parser.
                switch (node_name.ToUpper().Trim())
                {
                    case XML_NODE_DSN:
                        HandleDSNNode(attr_name, val.ToString());
                        break;
                    case XML_NODE_PLUGIN:
                        HandlePluginNode(attr_name, val.ToString());
                        break;
                    case XML_NODE_LOGGING:
                        HandleLoggingNode(attr_name, val.ToString());
                        break;

                    default:
                        throw new Exception("Unknown application attribute : " + attr_name);
                }
            }
            catch (Exception ex)
            {
                m_LastErrorMessage = ex.Message;
            }
        }

        private void HandleDSNNode(string attr_name, string val)
        {
           

            // A leading ~ marks an encrypted value, and it is checked for every DSN attribute, not
            // only UID and PWD.
            if (val.StartsWith("~"))
            {
                GalraNo.Core.Cryptography.NGBlowFish bfc =
              new GalraNo.Core.Cryptography.NGBlowFish();
                val = bfc.DecryptString(val.Substring(1));
            }
            OdbcDataSource tmp;
            switch (attr_name.Trim().ToUpper())
            {
                case XML_ATT_NAME:
                    // Cleared first so that, if the lookup throws, the attributes after it are
                    // ignored rather than applied to the previous entry.
                    CurrentDataSource = null;
                    // Names are looked up trimmed and upper-cased.
                    tmp = DataSources[val.Trim().ToUpper()];
                    if (tmp == null)
                        throw new Exception("ODBC Entry " + val + " Does not exist!");

                    // The entry is added as soon as NAME is read, and later attributes set its
                    // fields, so NAME must come before them within a node.
                    CurrentDataSource = (OdbcDataSource)tmp.Clone();
                    SelectedODBCEntries.Add(CurrentDataSource);
                    break;
                case XML_ATT_UID:
                    if (CurrentDataSource != null)
                        CurrentDataSource.Uid = val;
                    break;
                case XML_ATT_PWD:
                    if (CurrentDataSource != null)
                        CurrentDataSource.Password = val;
                    break;
                case XML_ATT_USE_SSPI:
                    if (CurrentDataSource != null)
                        CurrentDataSource.UseWindowsAuthentication = UtilityFunctions.ConvertToBool(val);
                    break;
                case XML_ATT_IS_PRODUCTION:
                    if (CurrentDataSource != null)
                        CurrentDataSource.IsProductionDatabase = UtilityFunctions.ConvertToBool(val);
                    break;
                case XML_ATT_IS_PORTAL_SERVER:
                    if (CurrentDataSource != null)
                        CurrentDataSource.IsPortalServerDB = UtilityFunctions.ConvertToBool(val);
                    break;
                default:
                    throw new Exception("Unknown DSN Entry attribute : " + attr_name);
            }
        }

        private void HandlePluginNode(string attr_name, string val)
        {
            OdbcDataSource tmp;
            switch (attr_name.Trim().ToUpper())
            {
                case XML_ATT_PLUGIN_NAME:
                    CurrentPluginName = val;
                    if (!Plugins.ContainsKey(val))
                        throw new Exception("Unknown application plugin : " + val);
                    break;
                case XML_ATT_PLUGIN_DSN:
                    if (CurrentPluginName != "")
                    {
                        // Unlike DSN nodes, the name is looked up as given, without trimming or
                        // upper-casing.
                        tmp = DataSources[val];
                        if (tmp == null)
                            throw new Exception("ODBC Entry " + val + " Does not exist!");

                        // The upper-cased machine name is passed as the instance name. The entry
                        // is added directly, without the scope filter or duplicate check that
                        // InitializeQueue applies.
                        var tmpCfg = Plugins[CurrentPluginName]
                            .CreateConfigObject(tmp, System.Environment.MachineName.ToUpper());
                        object cfgUI = Plugins[CurrentPluginName].CreateUIConfigObject(tmpCfg);

                        Add(new GaldaRelSystemConfigInfo(tmpCfg, cfgUI));
                    }
                    break;
                default:
                    throw new Exception("Unknown Plugin Entry attribute : " + attr_name);
            }
        }

        /// <summary>
        /// The attribute name is ignored, so any LOGGING attribute sets the retention period.
        /// </summary>
        private void HandleLoggingNode(string attribute, string value)
        {
            int daysToKeep = 45;
            if (!string.IsNullOrEmpty(value))
            {
                // TryParse leaves 0 in daysToKeep when the text is not a number, so 'abc' gives 0,
                // while an empty or null value keeps the default of 45.
                Int32.TryParse(value, out daysToKeep);
            }

            Logger.ArchiveDaysToKeep = daysToKeep;
        }
    }
}
