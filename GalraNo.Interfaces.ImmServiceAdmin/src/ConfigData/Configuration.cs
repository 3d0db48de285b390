/*
 * Loads and saves per-user registry agent settings, which are stored as one XML configuration
 * string through ImmRegistryConfigOptionsManager. Loading first reads database connection settings
 * from a config file on disk into static fields. It then fetches the user's stored XML, or falls
 * back to the built-in template, selects the agent elements and turns each one into a
 * RegistrySettingsHolder through ParseAgent and ParseRegistryInfo. Saving rebuilds the XML from
 * the template with MakeAgent and MakeAdd, then adds or updates the stored record. The connection
 * fields and the last loaded options object are static and shared by every request, and
 * SetThreadDataSlots copies the connection fields onto the current thread before each manager
 * call.
 */
namespace GalraNo.Interfaces.ImmServiceAdmin.ConfigData
{
    using System;
    using System.Collections.Generic;
    using System.Diagnostics;

    using System.Threading;

    using System.Xml;
    using GalraNo.Core.Logging;
    using GalraNo.EMR.Lab.BLL;
    using GalraNo.EMR.Lab.Common;
    using GalraNo.EMR.Lab.Common.BusinessEntity;


    /// <summary>
    /// Data Access Layer.
    /// </summary>
    public static class Configuration 
    {
	    public enum TransportType
	    {
		    HTTP,
		    Webservice,
		    Unknown
	    }

        /// <summary>
        /// Zero stands for no specific registry; GetOptionsPage turns it into an empty id string,
        /// and LoadAllAgentSettings passes it to fetch every agent.
        /// </summary>
        public static int RegistryIdUnavailable = 0;

	    /// <summary>
	    /// Load all available registry configuration
	    /// </summary>
	    /// <returns>List of all registries sittings</returns>
	    public static IList<RegistrySettingsHolder> LoadAllAgentSettings(int userID)
	    {
		    IList<RegistrySettingsHolder> settingsList = new List<RegistrySettingsHolder>();
		    XmlNodeList nodes = GetOptionsPage(userID, RegistryIdUnavailable);
		    // Each agent element becomes one holder, numbered by document order: with three
		    // agents, SequenceInOptionsList runs 0, 1, 2. A missing registryId attribute throws
		    // instead of skipping that agent.
		    int sequenceInOptionsList = 0;
		    RegistrySettingsHolder oneAgent;
		    foreach (XmlNode node in nodes)
		    {
			    oneAgent = ParseAgent(node, sequenceInOptionsList);
			    if (oneAgent != null)
			    {
				    settingsList.Add(oneAgent);
				    sequenceInOptionsList++;
			    }
		    }
		    return settingsList;
	    }
	
	    /// <summary>
	    /// Load specifice registry informtion
	    /// </summary>
	    /// <param name="registryId">Id of registry to fetch configuration for</param>
	    /// <returns>Regietry settings holder for specific registry</returns>
	    public static RegistrySettingsHolder LoadSpecificAgentSettings(int userID, int registryID)
	    {
		    // Every agent in the user's options is parsed in turn, and the first whose registryId
		    // equals the requested id, ignoring case, is returned; otherwise the result is null.
		    // For registryID 12, the match is an agent with registryId "12".
		    XmlNodeList nodes = GetOptionsPage(userID, registryID);
		    RegistrySettingsHolder settings = new RegistrySettingsHolder(registryID.ToString());
		    foreach (XmlNode node in nodes)
		    {
                settings = ParseAgent(node, 0);
                if (String.Compare(settings.RegistryId, registryID.ToString(), true) == 0)
                {
                    return settings;
                }
		    }
		    return null;
	    }
 
	    public static bool SaveRegistrySettings(int userID, IList<RegistrySettingsHolder> updatedSettingsList)
	    {
		    Trace.WriteLine("Save Config");
            // The new document starts from the built-in template, so the stored XML is replaced as
            // a whole by the template plus the agents written here.
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(defaultConfiguration);

            string xPath = string.Format("//{0}", "agents");
		    XmlNode agents = doc.SelectSingleNode(xPath);
		    // Clears the template's agents element so that only the passed list is written, in
		    // list order.
		    agents.RemoveAll();

		    foreach (RegistrySettingsHolder settings in updatedSettingsList)
		    {
			    // A single trailing asterisk is dropped from the name before writing, and the
			    // holder in the list is changed too: "State*" is saved as "State" and stays
			    // "State" in the list.
			    if (settings.RegistryName.EndsWith("*"))
			    {
				    settings.RegistryName = settings.RegistryName.Remove((settings.RegistryName.Length - 1));
			    }

			    agents.AppendChild(MakeAgent(doc, settings));
		    }

		    // The options for this user are read again under the lock, so the save becomes an
		    // update when a record exists. With none stored, a new record is made.
		    lock (m_optionsLock)
		    {
			    SetThreadDataSlots("ImmServiceAdmin.Configuration.SaveRegistrySettings", string.Empty);
			    m_immRegistryConfigOptions = GetImmRegistryConfigOptions(userID);
			    if (m_immRegistryConfigOptions == null)
			    {
				    m_immRegistryConfigOptions = new ImmRegistryConfigOptions();
			    }
			    // Only the XML string is replaced; the other fields of a stored record are kept
			    // for the update.
			    m_immRegistryConfigOptions.RegistryConfigurations = doc.InnerXml;
			    // Validation and the database write both run while the lock is held, so a
			    // concurrent load waits until the save ends.
			    SaveImmRegistryConfigOptions(userID);
		    }
 
		    // Always true; a failed validation or save surfaces as an exception, not as false.
		    return true;
	    }

	    private static XmlNodeList GetOptionsPage(int userId, int registryId)
	    {
		    // Zero becomes an empty string; any other id becomes its decimal text.
		    string registryID = string.Empty;
		    if (registryId != RegistryIdUnavailable)
		    {
			    registryID = registryId.ToString();
		    }

		    // Refreshes the static connection settings from the config file; if reading fails, the
		    // earlier values, which are empty at start, stay in use.
		    ReadDbInfoFromRosettaConfig();

		    XmlDocument doc = new XmlDocument();
		    // With no resolver, external entities and DTDs referenced by the XML are not fetched.
		    doc.XmlResolver = null;
		
		    SetThreadDataSlots("ImmServiceAdmin.Configuration.LoadAgentSettings", registryID);

		    lock (m_optionsLock)
		    {
			    // Reading and assigning the shared field under the lock keeps a concurrent save
			    // from swapping it mid-load. Null means the user has no stored options, so the
			    // template is parsed, and it yields no agents.
			    m_immRegistryConfigOptions = GetImmRegistryConfigOptions(userId);
			    if (m_immRegistryConfigOptions != null)
			    {
				    // The stored string must be well-formed XML, or LoadXml throws.
				    doc.LoadXml(m_immRegistryConfigOptions.RegistryConfigurations);
			    }
			    else
			    {
				    doc.LoadXml(defaultConfiguration);
			    }
		    }
		
            // Only agents under galranoQuerriesSection/agents are read, which matches the
            // template's element names, including their spelling.
            string xpath = string.Format("//{0}/{1}/{2}", "galranoQuerriesSection", "agents", "agent");
		    // Each agent element found becomes one entry; when none are found the list is empty,
		    // not null.
		    XmlNodeList nodes = doc.SelectNodes(xpath);
		
		    return nodes;
	    }
	
	    #region For SaveRegistrySettings usage
	    /// <summary>
	    /// Method construct agent element
	    /// </summary>
	    /// <param name="doc">Document where element will be created</param>
	    /// <param name="registryAgent">Source for value filling</param>
	    /// <returns>filled element</returns>
	    private static XmlElement MakeAgent(XmlDocument doc, RegistrySettingsHolder registryAgent)
	    {
            // Builds one agent element: registryId and registryName attributes, one add element
            // per setting in a fixed order, then a loginInfos element.
            XmlElement agent = doc.CreateElement("agent");

            XmlAttribute attribute = doc.CreateAttribute("registryId");
            attribute.Value = registryAgent.RegistryId;
            agent.Attributes.Append(attribute);

            attribute = doc.CreateAttribute("registryName");
            attribute.Value = registryAgent.RegistryName;
            agent.Attributes.Append(attribute);
		
            #region Create general configuration options
            // These key names are the ones ParseRegistryInfo compares against, so renaming one on
            // either side loses that setting on the next load; PatientIDTypeOption, for instance,
            // is stored under PatientIDTypeCode.
            agent.AppendChild(MakeAdd(doc, "VersionID", registryAgent.VersionID));
            agent.AppendChild(MakeAdd(doc, "InterfaceUserID", registryAgent.InterfaceUserID));
            agent.AppendChild(MakeAdd(doc, "ProviderIDOption", registryAgent.ProviderIDOption));
            agent.AppendChild(MakeAdd(doc, "LocationIDOption", registryAgent.LocationIDOption));
            agent.AppendChild(MakeAdd(doc, "EncounterIDOption", registryAgent.EncounterIDOption));
            agent.AppendChild(MakeAdd(doc, "PatientIDTypeCode", registryAgent.PatientIDTypeOption));

            agent.AppendChild(MakeAdd(doc, "SendingApplicationName", registryAgent.SendingApplicationName));
            agent.AppendChild(MakeAdd(doc, "SendingFacilityName", registryAgent.SendingFacilityName));
            agent.AppendChild(MakeAdd(doc, "ReceivingApplicationName", registryAgent.ReceivingApplicationName));
            agent.AppendChild(MakeAdd(doc, "ReceivingfacilityName", registryAgent.ReceivingFacilityName));
            agent.AppendChild(MakeAdd(doc, "ProcessingID", registryAgent.ProcessingID));
        
            agent.AppendChild(MakeAdd(doc, "LimitedRequestQuantity", registryAgent.LimitedRequestQuantity));
            agent.AppendChild(MakeAdd(doc, "LimitedRequestQuantityCode", registryAgent.LimitedRequestQuantityCode));
            agent.AppendChild(MakeAdd(doc, "LimitedRequestQuantityText", registryAgent.LimitedRequestQuantityText));
            agent.AppendChild(MakeAdd(doc, "WhatDepartmentDataCodeText", registryAgent.WhatDepartmentDataCodeText));
            agent.AppendChild(MakeAdd(doc, "WhereSubjectFilter", registryAgent.WhereSubjectFilter));
            // The transport is written as text from AgentTransportSiteAsString and read back into
            // that same property on load.
            agent.AppendChild(MakeAdd(doc, "TransportType", registryAgent.AgentTransportSiteAsString));
            #endregion Create general configuration options

            // The URL, HTTP version, security protocol type and identity key are written for every
            // agent, whatever its transport type.
            agent.AppendChild(MakeAdd(doc, "Url", registryAgent.UrlForRegistryLogin));
            agent.AppendChild(MakeAdd(doc, "HttpVersion", registryAgent.HttpVersion));
            agent.AppendChild(MakeAdd(doc, "HttpSecurityProtocolType", registryAgent.HttpSecurityProtocolType));
            agent.AppendChild(MakeAdd(doc, "IdentityKey", registryAgent.IdentityKey));

            #region Create loginInfo
            // The loginInfos element is always written, and is empty when the agent has no logins;
            // each login becomes a loginInfo with a locationID attribute and UserID and Password
            // add children.
            XmlNode loginInfoNode = doc.CreateNode(XmlNodeType.Element, "loginInfos", null);

            foreach (var loginInfo in registryAgent.LoginInfos)
            {
                XmlElement loginInfoElement = doc.CreateElement("loginInfo");

                XmlAttribute loginAttribute = doc.CreateAttribute("locationID");
                loginAttribute.Value = loginInfo.LocationID.ToString();
                loginInfoElement.Attributes.Append(loginAttribute);

                loginInfoElement.AppendChild(MakeAdd(doc, "UserID", loginInfo.UserId));
                loginInfoElement.AppendChild(MakeAdd(doc, "Password", loginInfo.Password));

                loginInfoNode.AppendChild(loginInfoElement);
            }
            
            agent.AppendChild(loginInfoNode);

            #endregion Create loginInfo

            return agent;
		
	    }
	
	
	    /// <summary>
	    /// Helper method that constructs element with specific parameters
	    /// </summary>
	    /// <param name="doc">Dcument where element will be created</param>
	    /// <param name="key">key to set</param>
	    /// <param name="val">value to set</param>
	    /// <returns></returns>
	    private static XmlElement MakeAdd(XmlDocument doc, string key, string val)
	    {
		    // Produces an add element with key and value attributes, the shape that ParseAdd reads
		    // back.
		    XmlElement add = doc.CreateElement("add");
		
		    XmlAttribute attribute = doc.CreateAttribute("key");
		    attribute.Value = key;
		    add.Attributes.Append(attribute);

			attribute = doc.CreateAttribute("value");
		    attribute.Value = val;
		    add.Attributes.Append(attribute);
		
		    return add;
	    }
	    #endregion For SaveRegistrySettings usage
	
	    #region For LoadRegistrySettings usage

	    /// <summary>
	    /// Helper method that parses agent node
	    /// </summary>
	    /// <param name="agent">Node to be parsed</param>
	    /// <returns>Registry info structure, null if error occured</returns>
	    private static RegistrySettingsHolder ParseAgent(XmlNode agent, int sequenceInOptionsList)
	    {
		    // A missing registryId is treated as a corrupted configuration and stops the whole
		    // load with an exception.
		    XmlAttribute attrRegistryId = agent.Attributes["registryId"];
		    if (attrRegistryId == null)
		    {
			    throw new ApplicationException("Configuration file is corrupted. Please contact GalraNo customer support.");
		    }

		    string agentId = attrRegistryId.Value;
		
		    string agentName = agent.Attributes["registryName"].Value;
		
            return ParseRegistryInfo(agent, agentId, agentName, sequenceInOptionsList);
	    }

        private static RegistrySettingsHolder ParseRegistryInfo(XmlNode registryInfoNode, string agentId, string agentName, int sequenceInOptionsList)
        {
            // Settings absent from the XML, or present with an empty value, keep the holder's
            // defaults. Keys are matched ignoring case, unknown keys are skipped, and a repeated
            // key keeps its last non-empty value.
            RegistrySettingsHolder agentInfo = new RegistrySettingsHolder(agentId);
            agentInfo.RegistryName = agentName;
            agentInfo.SequenceInOptionsList = sequenceInOptionsList;

            // Child elements other than add and loginInfos are ignored.
            foreach (XmlNode node in registryInfoNode.ChildNodes)
            {

                #region For Database retreive
                // Copies the static connection settings read from the config file, so the returned
                // holder carries them.
                agentInfo.DbDsnString = m_dsnString;
		        agentInfo.DbUserId = m_dbUserID;
		        agentInfo.DbPassword = m_dbPassword;
                #endregion For Database retreive

                if (node.Name == "add")
                {
                    KeyValue kVal = ParseAdd(node);
                    if (String.Compare(kVal.Key, "InterfaceUserID", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.InterfaceUserID = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "ProviderIDOption", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.ProviderIDOption = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "LocationIDOption", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.LocationIDOption = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "EncounterIDOption", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.EncounterIDOption = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "PatientIDTypeCode", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.PatientIDTypeOption = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "SendingApplicationName", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.SendingApplicationName = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "SendingFacilityName", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.SendingFacilityName = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "ReceivingApplicationName", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.ReceivingApplicationName = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "ReceivingfacilityName", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.ReceivingFacilityName = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "ProcessingID", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.ProcessingID = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "VersionID", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.VersionID = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "LimitedRequestQuantity", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.LimitedRequestQuantity = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "LimitedRequestQuantityCode", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.LimitedRequestQuantityCode = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "LimitedRequestQuantityText", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.LimitedRequestQuantityText = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "WhatDepartmentDataCodeText", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.WhatDepartmentDataCodeText = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "WhereSubjectFilter", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.WhereSubjectFilter = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "TransportType", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.AgentTransportSiteAsString = kVal.Value; 
                    }
                    else if (String.Compare(kVal.Key, "Url", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.UrlForRegistryLogin = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "HttpVersion", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.HttpVersion = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "HttpSecurityProtocolType", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.HttpSecurityProtocolType = kVal.Value;
                    }
                    else if (String.Compare(kVal.Key, "IdentityKey", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                    {
                        agentInfo.IdentityKey = kVal.Value;
                    }
                }
                else if (node.Name == "loginInfos")
                {
                    // Each child of loginInfos must have a locationID attribute; an empty one
                    // skips that login, and a value that is not a Guid makes Guid.Parse throw.
                    foreach (XmlNode loginNode in node.ChildNodes)
                    {
                        string locationId = loginNode.Attributes["locationID"].Value;

                        if (!String.IsNullOrEmpty(locationId))
                        {
                            LoginInfo loginInfo = new LoginInfo(Guid.Parse(locationId));

                            // Only UserID and Password add children are taken, matched ignoring
                            // case; a login without them keeps LoginInfo's defaults.
                            foreach (XmlNode login in loginNode.ChildNodes)
                            {
                                KeyValue kVal = ParseAdd(login);

                                if (String.Compare(kVal.Key, "UserID", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                                {
                                    loginInfo.UserId = kVal.Value;
                                }
                                else if (String.Compare(kVal.Key, "Password", true) == 0 && !string.IsNullOrEmpty(kVal.Value))
                                {
                                    loginInfo.Password = kVal.Value;
                                }
                            }

                            agentInfo.LoginInfos.Add(loginInfo);
                        }
                    }
                }
            }

            return agentInfo;
        }

	    /// <summary>
	    /// Helper method that parse all dbinfo settings
	    /// </summary>
	    /// <param name="dbInfoNode">Root node to be parsed</param>
	    private static void ParseDbInfo(XmlNode dbInfoNode)
	    {
		    // Same rules as for agent settings: keys ignore case, and an empty value leaves the
		    // previous static value in place.
		    foreach (XmlNode node in dbInfoNode.ChildNodes)
		    {
			    if (node.Name == "add")
			    {
				    KeyValue kVal = ParseAdd(node);
				    if (String.Compare(kVal.Key, "DsnString", true) == 0 && !String.IsNullOrEmpty(kVal.Value))
				    {
					    m_dsnString = kVal.Value;
				    }
				    else if (String.Compare(kVal.Key, "DbUserID", true) == 0 && !String.IsNullOrEmpty(kVal.Value))
				    {
					    m_dbUserID = kVal.Value;
				    }
				    else if (String.Compare(kVal.Key, "DbPassword", true) == 0 && !String.IsNullOrEmpty(kVal.Value))
				    {
					    m_dbPassword = kVal.Value;
				    }
			    }
		    }
	    }
	
	    /// <summary>
	    /// Helper method that parse add element
	    /// </summary>
	    /// <param name="addNode">Node to be parsed</param>
	    /// <returns>pair of strings</returns>
	    private static KeyValue ParseAdd(XmlNode addNode)
	    {
		    // Both the key and the value attribute are expected on the node; the pair is returned
		    // as read.
		    XmlAttribute atrKey = addNode.Attributes["key"];
            XmlAttribute atrVal = addNode.Attributes["value"];

		    return new KeyValue(atrKey.Value, atrVal.Value);
	    }
	    
		/// <summary>
		/// Pairs an add element's key with its value; Key is fixed after construction and only
		/// Value can be changed.
		/// </summary>
		internal struct KeyValue
	    {
		    private string m_key;
		    private string m_velue;
		    internal KeyValue(String key, String velue)
		    {
			    m_key = key;
			    m_velue = velue;
		    }
		    internal string Key { get { return m_key; } }
		    internal string Value { 
			    get { return m_velue; }
			    set { m_velue = value; } }
	    }
	    #endregion For LoadRegistrySettings

	    #region DAL
		
	    /// <summary>
	    /// Static connection settings shared by every request; DbAccess builds its database clients
	    /// from these.
	    /// </summary>
	    internal static string DsnString 
	    { 
		    get {return m_dsnString;} 
		    set {m_dsnString = value;} 
	    }
	    internal static string DbUserID      
	    { 
		    get {return m_dbUserID;} 
		    set {m_dbUserID = value;} 
	    }
	    internal static string DbPassword    
	    { 
		    get {return m_dbPassword;} 
		    set {m_dbPassword = value;} 
	    }
	
	    /// <summary>
	    /// They start empty, so the connection settings stay blank until a config file has been
	    /// read successfully.
	    /// </summary>
	    private static string m_dsnString = string.Empty;
	    private static string m_dbUserID  = string.Empty;
	    private static string m_dbPassword = string.Empty;
	    /// <summary>
	    /// This is shared static state across all requests and users. Load and save use it only
	    /// while holding m_optionsLock.
	    /// </summary>
	    private static ImmRegistryConfigOptions m_immRegistryConfigOptions = null;
	    private static readonly object m_optionsLock = new object();

        /// <summary>
        /// Reads and writes the shared options field directly; the property itself takes no lock.
        /// </summary>
        internal static ImmRegistryConfigOptions ConfigurationOptions
	    { 
		    get {return m_immRegistryConfigOptions;} 
		    set {m_immRegistryConfigOptions = value;} 
	    }
	    
        /// <summary>
        /// Template used when a user has no stored options and as the base of every save; agents
        /// are read from and written to its galranoQuerriesSection/agents element.
        /// </summary>
        private static string defaultConfiguration = "<?xml version=\"1.0\" encoding=\"utf-8\"?>" +
            "<configuration>" +
            "  <configSections>" +
            " <sectionGroup name=\"applicationSettings\" type=\"System.Configuration.ApplicationSettingsGroup, System, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089\">" +
            " <section name=\"Galrano.Rosetta.ImmunizationService.Properties.Settings\" type=\"System.Configuration.ClientSettingsSection, System, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b77a5c561934e089\" requirePermission=\"false\" />" +
            "</sectionGroup>" +
            " <sectionGroup name=\"galranoQuerriesSection\">" +
            " <section name=\"agents\" type=\"System.Configuration.ConfigurationSectionCollection\" />" +
            " </sectionGroup>" +
            " </configSections>" +
            " <galranoQuerriesSection>" +
            " <agents>" +
            " </agents>" +
            " </galranoQuerriesSection>" +
            " </configuration>";
	    #endregion DAL

        /// <summary>
        /// This method is used to save thread data in words.
        /// </summary>
        public static void SetThreadDataSlots(string callingFunctionName, string registryId)
        {
            // Stores the three connection settings in the named thread data slots dsn, UID and
            // Password of the calling thread, where code on that thread can read them by those
            // names.
            Thread.SetData(Thread.GetNamedDataSlot("dsn"), m_dsnString);
            Thread.SetData(Thread.GetNamedDataSlot("UID"), m_dbUserID);
            Thread.SetData(Thread.GetNamedDataSlot("Password"), m_dbPassword);
        }

        private static ImmRegistryConfigOptions GetImmRegistryConfigOptions(int userID)
        {
            // Reads with Application.NonSpecific, while saves use Application.ImmunizationAdmin;
            // callers treat a null result as no stored record.
            ImmRegistryConfigOptionsManager immRegistryConfigOptionsManager = new ImmRegistryConfigOptionsManager(userID, Application.NonSpecific);
            return immRegistryConfigOptionsManager.GetImmRegistryConfigOptions();
        }

        private static void SaveImmRegistryConfigOptions(int userID)
        {
            // With no validation errors, the record is added when IsNew is set and updated
            // otherwise; with errors, the first one is thrown as the inner exception of a save
            // failure.
            IList<string> errors = m_immRegistryConfigOptions.Validate();
            if (errors.Count == 0)
            {
                // Refreshes the thread slots just before the manager is created, so the slots hold
                // the current connection settings while it is used.
                SetThreadDataSlots("ImmServiceAdmin.Configuration.SaveImmRegistryConfigOptions", string.Empty);
                ImmRegistryConfigOptionsManager immRegistryConfigOptionsManager = new ImmRegistryConfigOptionsManager(userID, Application.ImmunizationAdmin);
                if (m_immRegistryConfigOptions.IsNew)
                {
                    immRegistryConfigOptionsManager.AddImmRegistryConfigOptions(m_immRegistryConfigOptions);
                }
                else
                {
                    immRegistryConfigOptionsManager.UpdateImmRegistryConfigOptions(m_immRegistryConfigOptions);
                }
            }
            else
            {
                foreach (string error in errors)
                {
                    throw new Exception("Failed to save Configuration Options.", new Exception(error));
                }
            }
        }

        private static bool ReadDbInfoFromRosettaConfig()
        {
            try
            {
                // Any failure, including a missing file or malformed XML, is caught and reported
                // only as false.
                string fpath = @"C:\GalraNo\RosettaMgr.Exe.Config";
                Logger.Trace(fpath);
                LoadDBInfo(fpath);
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        private static void LoadDBInfo(string rosettaConfigFilePath)
        {
            // To avoid blank connection string, read all DB information from Rosetta Manager config.

            if (!System.IO.File.Exists(rosettaConfigFilePath))
            {
                // A missing file throws here, and ReadDbInfoFromRosettaConfig turns that into
                // false.
                throw new Exception(String.Format("Configuration file {0} does not exist.", rosettaConfigFilePath));
            }

            XmlDocument doc = new XmlDocument();
            doc.XmlResolver = null;
            doc.Load(rosettaConfigFilePath);

            // Only the rosettaSection/database element is read; if it is absent, the static
            // settings are left unchanged.
            string xPath = string.Format("//{0}/{1}", "rosettaSection", "database");
            XmlNode nodeDb = doc.SelectSingleNode(xPath);
            if (nodeDb != null)
            {
                ParseDbInfo(nodeDb);
            }
        }
    }
}
