/*
 * Upgrade units that edit the gateway's XML configuration documents (HIE config, web.config and a
 * generated agents file) in place and return timed UpgradeActivity records describing each change.
 * Each class carries an Upgrade attribute with a from-version and step and a to-version and step,
 * and its activities report the target step. Every unit finds its documents in the shared list
 * through GetConfig by VersionedDocumentType. The first unit also adds a new agents document to
 * that list, and its later steps rely on finding it there. Some units return a Warning or Error
 * activity when a node is missing; the others assume the nodes exist.
 */
namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Xml;
    using System.Xml.Linq;
    using System.Xml.XPath;

    using GalraNo.Hie.Configuration;
    using GalraNo.Hie.Configuration.Attributes;
    using GalraNo.Hie.Configuration.ProgressReporters;
    using GalraNo.Hie.Configuration.Versioning;
    using GalraNo.Hie.Core.Extensions;

    using ActivityIndicator = GalraNo.Hie.Configuration.ActivityIndicator;

    /// <summary>
    /// Moves 5.6.6 from step 0.91 to 0.92; every activity in this class reports 0.92. It creates an
    /// agents document next to the HIE config, fills it from an embedded template, adds a
    /// web.config endpoint, and moves three settings out of the HIE config into the agent options.
    /// </summary>
    [Upgrade("5.6.6", 0.91, "5.6.6", 0.92, Description = "Generating Hie Agents file")]
    public class UpgradeUnit015_5_6_6 : BaseUpgradeUnit
    {
        /// <summary>
        /// Joined to the HIE config's directory, so the generated agents file always sits beside
        /// that config.
        /// </summary>
        private const string AgentsFileName = "HieAgents.xml";

        /// <summary>
        /// The execute internal.
        /// </summary>
        /// <param name="configDocuments">
        /// The config Documents.
        /// </param>
        /// <param name="progressReporter">
        /// The progress reporter.
        /// </param>
        /// <returns>
        /// A list of upgrade activities
        /// </returns>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            // Taken once and used only for the summary activity, so that activity's time span
            // covers all five steps.
            DateTime startActivity = DateTime.Now;
            List<UpgradeActivity> upgradeActivities = new List<UpgradeActivity>();
            // The order is required: AddAgentsFile puts the empty agent document into the list,
            // PopulateAgentsFile finds it and loads the template, and
            // MigrateSettingsFromHieConfigToAgent writes into the template's option elements.
            // Reordering these calls would look up a missing or empty agent document.
            upgradeActivities.Add(this.AddAgentsFile(configDocuments));
            upgradeActivities.Add(this.PopulateAgentsFile(configDocuments));
            upgradeActivities.Add(this.AddContentGenerationServiceToWebConfig(configDocuments));
            upgradeActivities.Add(this.AddAgentNameToHieConfig(configDocuments));
            upgradeActivities.Add(this.MigrateSettingsFromHieConfigToAgent(configDocuments));

            // Looked up again only to put the generated file's path into the warning message
            // below.
            DocumentWithMetadata agentConfiguration = this.GetConfig(configDocuments, VersionedDocumentType.HieAgentConfig);
            string filePath = agentConfiguration.Path;

            upgradeActivities.Add(
                new UpgradeActivity(ActivityIndicator.Info, 0.92, "Agent file generated successfully")
                    {
                        DateStarted =  startActivity, DateEnded = DateTime.Now
                    });
            // Asks the user to import the generated file by hand; its start and end are both the
            // current time, so it has no real duration.
            upgradeActivities.Add(
                new UpgradeActivity(ActivityIndicator.Warning, 0.92, "Please open Rosetta and import the generated Agent file at: " + filePath)
                    {
                        DateStarted = DateTime.Now,
                        DateEnded = DateTime.Now
                    });
            return upgradeActivities;
        }

        /// <summary>
        /// Adds the agents file with Gateway Upgrade unit
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity AddAgentsFile(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;
            DocumentWithMetadata hieConfigFile = this.GetConfig(configDocuments, VersionedDocumentType.HieConfig);
            // GetDirectoryName returns the folder without a trailing separator, so one is added: a
            // config at dir/HieConfig.xml gives dir/HieAgents.xml.
            string path = Path.GetDirectoryName(hieConfigFile.Path);
            XDocument hieAgentConfigurationDocument = new XDocument();
            string filePath = path + Path.DirectorySeparatorChar + AgentsFileName;
            DocumentWithMetadata agentsConfigurationFile = new DocumentWithMetadata(hieAgentConfigurationDocument) { Path = filePath, DocumentType = VersionedDocumentType.HieAgentConfig };

            // The caller's list is changed in place, which is how the later steps and the code
            // after this unit receive the new agent document.
            configDocuments.Add(agentsConfigurationFile);
            return new UpgradeActivity(ActivityIndicator.Info, 0.92, "Agent file initialized") { DateStarted = startActivity, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// Populates the agents file with Gateway Upgrade unit
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity PopulateAgentsFile(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;
            DocumentWithMetadata hieAgentConfigurationDocument = this.GetConfig(configDocuments, VersionedDocumentType.HieAgentConfig);
            Assembly assembly = Assembly.GetExecutingAssembly();
            // GetManifestResourceStream returns null when no resource has this name, which is why
            // the check follows.
            using (Stream stream = assembly.GetManifestResourceStream("GalraNo.Hie.Gateway.Configuration.UpgradeUnits.CCDImportAgent.xml"))
            {
                if (stream == null)
                {
                    // Reports an Error instead of throwing; the agent document keeps the empty
                    // XDocument created in AddAgentsFile.
                    return new UpgradeActivity(ActivityIndicator.Error, 0.92, "Unable to load resource CCDImportAgent.xml") { DateStarted = startActivity, DateEnded = DateTime.Now };
                }

                using (XmlTextReader reader = new XmlTextReader(stream))
                {
                    XDocument xmlDoc = XDocument.Load(reader);
                    // Serialising and reparsing gives a document that no longer depends on the
                    // reader, which is disposed right after. It is assigned to the Document
                    // property, replacing the empty document created in AddAgentsFile.
                    hieAgentConfigurationDocument.Document = XDocument.Parse(xmlDoc.ToString());
                }
            }

            return new UpgradeActivity(ActivityIndicator.Info, 0.92, "Agent file generated successfully") { DateStarted = startActivity, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// Adds ContentGenerationService to Gateway web config.
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity AddContentGenerationServiceToWebConfig(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;
            DocumentWithMetadata configFile = this.GetConfig(configDocuments, VersionedDocumentType.WebConfig);

            XDocument document = configFile.Document;
            // Without a leading slash the path is evaluated from the document node, so it acts
            // like an absolute path. The result is used directly, so the client element must
            // exist.
            var systemServices = document.XPathSelectElement("configuration/system.serviceModel/client");
            // Appended as the last child of client; nothing looks for an existing endpoint with
            // this name, so each run adds another.
            systemServices.Add(
                new XElement(
                    "endpoint",
                    new XAttribute("name", "ContentGenerationService"),
                    new XAttribute("binding", "wsHttpBinding"),
                    new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
                    new XAttribute("address", "http://localhost/HieGateway/GalraNoServices/ContentGenerationService.svc"),
                    new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts.IContentGenerationService")));

            return new UpgradeActivity(ActivityIndicator.Info, 0.92, "Added Content Generation Service end point") { DateStarted = startActivity, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// Adds AgentNameToHieConfig with Gateway Upgrade unit
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity AddAgentNameToHieConfig(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;

            DocumentWithMetadata configFile = this.GetConfig(configDocuments, VersionedDocumentType.HieConfig);
            HieConfigHelper helper = new HieConfigHelper(configFile.Document);
            // The new element is written only into the first Rhio, and that Rhio must have a
            // Content/FormattingAgent element.
            XElement rhio = helper.GetFirstRhio();
            XElement agentNode = rhio.XPathSelectElement("Content/FormattingAgent");
            // AddAfterSelf makes the new node a sibling placed directly after FormattingAgent, not
            // a child of it.
            agentNode.AddAfterSelf(new XElement("HieDocumentImportAgentName", "StoreHieDocuments"));
            return new UpgradeActivity(ActivityIndicator.Info, 0.92, "Added HieDocumentImportAgentName Node to Hie Config") { DateStarted = startActivity, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// Migrates settings from the HIE config to the agent configuration
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity MigrateSettingsFromHieConfigToAgent(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;

            DocumentWithMetadata hieConfigFile = this.GetConfig(configDocuments, VersionedDocumentType.HieConfig);
            XDocument hieConfigDocument = hieConfigFile.Document;

            HieConfigHelper helper = new HieConfigHelper(hieConfigFile.Document);
            helper.GetFirstRhio();

            DocumentWithMetadata agentConfigurationFile = this.GetConfig(configDocuments, VersionedDocumentType.HieAgentConfig);
            XDocument agentConfigDocument = agentConfigurationFile.Document;

            // Only the first Rhio's stylesheet is moved, without decoration. Each call removes its
            // source element, so these three lines can run only once against a given document.
            this.MigrateFromHieConfigToAgentConfig(hieConfigDocument, agentConfigDocument, "//Rhios/Rhio[1]/GalraNo/DefaultStylesheetUri", "DefaultStyleSheetURI", false);
            // Practice and provider ids are wrapped: a PracticeId of 123 becomes the option value
            // {[123]}.
            this.MigrateFromHieConfigToAgentConfig(hieConfigDocument, agentConfigDocument, "//XdsRecipient/PracticeId", "Practice_Id", true);
            this.MigrateFromHieConfigToAgentConfig(hieConfigDocument, agentConfigDocument, "//XdsRecipient/ProviderId", "Default_Provider_Id", true);
            
            /* Remove EnterpriseId */
            XElement enterpriseIdNode = hieConfigDocument.XPathSelectElement("//XdsRecipient/EnterpriseId");
            // EnterpriseId is deleted without being copied anywhere, and it must be present.
            enterpriseIdNode.Remove();

            return new UpgradeActivity(ActivityIndicator.Info, 0.92, "Successfully migrated HIE config to Agent") { DateStarted = startActivity, DateEnded = DateTime.Now };
        }

        /// <summary>
        /// Copies one element's text into the value attribute of the agent option with the given
        /// key, optionally wrapping it in {[ and ]}, and then deletes the source element from the
        /// HIE config.
        /// </summary>
        private void MigrateFromHieConfigToAgentConfig(XDocument hieConfig, XDocument agentConfig, string hiePath, string agentOptionKey, bool addDecoration)
        {
            XElement hieElement = hieConfig.XPathSelectElement(hiePath);
            // For the key Practice_Id this builds /agents/agent/options/add[@key="Practice_Id"].
            // XPathSelectElement returns only the first match, so only the first agent's option is
            // set.
            XElement agentElement = agentConfig.XPathSelectElement("/agents/agent/options/add[@key=\"" + agentOptionKey + "\"]");
            XAttribute agentAttribute = agentElement.Attribute("value");
            // With addDecoration false the text is copied unchanged; with true, 42 becomes {[42]}.
            agentAttribute.Value = addDecoration == true ? "{[" + hieElement.Value + "]}" : hieElement.Value;
            // Removing the source after the copy leaves the setting only in the agent document.
            hieElement.Remove();
        }
    }

    /// <summary>
    /// Moves from step 0.92 to 0.93 by inserting a fixed ClassCodeSet value into the HIE config's
    /// Terminologies element.
    /// </summary>
    [Upgrade("5.6.6", 0.92, "5.6.6", 0.93, Description = "Adding default ClassCodeSet to Terminologies of the GalraNo Service")]
    public class UpgradeUnit016 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            List<UpgradeActivity> upgradeActivities = new List<UpgradeActivity>
            {
                this.AddClassCodeSetToNgService(configDocuments)
            };
            return upgradeActivities;
        }

        /// <summary>
        /// Adds the default ClassCodeSet to the Terminologies of the GalraNo service
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity AddClassCodeSetToNgService(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;
            DocumentWithMetadata hieConfigFile = this.GetConfig(configDocuments, VersionedDocumentType.HieConfig);
            // The absolute path starts at HieConfiguration; when several Rhios have Terminologies,
            // only the first match is changed.
            XElement term = hieConfigFile.Document.XPathSelectElement("/HieConfiguration/Rhios/Rhio/GalraNo/Terminologies");

            if (term == null)
            {
                // When Terminologies is missing, the document is left unchanged and a Warning is
                // returned instead of an error.
                return new UpgradeActivity(ActivityIndicator.Warning, 0.93, "Could not find Terminologies in HIE config")
                {
                    DateStarted = startActivity,
                    DateEnded = DateTime.Now
                };
            }
            // AddFirst places ClassCodeSet before all existing children of Terminologies; the
            // value is a fixed identifier string.
            term.AddFirst(new XElement("ClassCodeSet", "41a5887f-8865-4c09-adf7-e362475b143a"));
            return new UpgradeActivity(ActivityIndicator.Info, 0.93, "Added default ClassCodeSet to GalraNo Service")
            {
                DateStarted = startActivity,
                DateEnded = DateTime.Now
            };
        }
    }

    /// <summary>
    /// Moves from step 0.93 to 0.94 by appending a LastTouched entry to the web.config appSettings.
    /// </summary>
    [Upgrade("5.6.6", 0.93, "5.6.6", 0.94, Description = "Added Last Touched to the web.config")]
    public class UpgradeUnit017 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            DocumentWithMetadata webConfig = this.GetConfig(documents, VersionedDocumentType.WebConfig);
            return this.AddCodeBaseAppSetting(webConfig.Document, progressReporter).AsList();
        }

        private UpgradeActivity AddCodeBaseAppSetting(XDocument configDocument, IProgressReporter progressReporter)
        {
            var started = DateTime.Now;
            XElement element = configDocument.XPathSelectElement("/configuration/appSettings");
            // The value is the current time formatted by the current culture. appSettings must
            // exist, and each run appends another add element with the same key.
            element.Add(new XElement("add", new XAttribute("key", "LastTouched"), new XAttribute("value", DateTime.Now.ToString())));
            // The whole change happens in one step, so progress goes straight to 100.
            progressReporter.ReportProgress(100);

            return new UpgradeActivity(ActivityIndicator.Info, 0.94, "Added Last Touched to the web.config") { DateStarted = started, DateEnded = DateTime.Now };
        }
    }

    /// <summary>
    /// Moves from step 0.95 to 0.96 by registering the admin channel service, with a main endpoint
    /// and a metadata endpoint, in web.config.
    /// </summary>
    [Upgrade("5.6.6", 0.95, "5.6.6", 0.96, Description = "Added AdminChannel Service")]
    public class UpgradeUnit019 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> documents, IProgressReporter progressReporter)
        {
            DocumentWithMetadata webConfig = this.GetConfig(documents, VersionedDocumentType.WebConfig);
            List<UpgradeActivity> returnValue = new List<UpgradeActivity> { AddAdminChannel(webConfig.Document, progressReporter) };
            return returnValue;
        }

        /// <summary>
        /// Builds the service element completely while it is detached and attaches it to services
        /// only at the end. An exception during construction therefore leaves web.config unchanged.
        /// </summary>
        private static UpgradeActivity AddAdminChannel(XDocument configDocument, IProgressReporter progressReporter)
        {
            DateTime activityStart = DateTime.Now;

            XElement xmlNew;
            XElement service;

            XElement xmlServices = configDocument.XPathSelectElement("/configuration/system.serviceModel/services");
            // A missing services element gives an Error activity and no change.
            if (xmlServices == null)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 0.96, "Can not locate /configuration/system.serviceModel/services in the configuration file")
                {
                    DateStarted = activityStart,
                    DateEnded = DateTime.Now
                };
            }

            // ReportProgress is called ten times in this method, each time with 10.
            progressReporter.ReportProgress(10);

            service = new XElement("service", new XAttribute("behaviorConfiguration", "DefaultHttpBehavior"), new XAttribute("name", "GalraNo.Hie.Gateway.AdminChannel.HieGatewayConfiguration"));
            progressReporter.ReportProgress(10);

            // The empty address places this endpoint at the service's own base address, and its
            // identity is set to dns localhost below.
            XElement endpoint = new XElement("endpoint", new XAttribute("address", string.Empty), new XAttribute("binding", "wsHttpBinding"), new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"), new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.AdminChannelService.IHieGatewayConfiguration"));
            progressReporter.ReportProgress(10);

            XElement identity = new XElement("identity");
            progressReporter.ReportProgress(10);

            xmlNew = new XElement("dns", new XAttribute("value", "localhost"));
            progressReporter.ReportProgress(10);
            identity.Add(xmlNew);
            endpoint.Add(identity);
            progressReporter.ReportProgress(10);
            service.Add(endpoint);
            progressReporter.ReportProgress(10);

            // Need to add mex endpoint...
            xmlNew = new XElement(
                "endpoint",
                new XAttribute("address", "mex"),
                new XAttribute("binding", "mexHttpBinding"),
                new XAttribute("contract", "IMetadataExchange"));
            progressReporter.ReportProgress(10);
            // The mex endpoint goes after the main endpoint inside the same service element.
            service.Add(xmlNew);
            progressReporter.ReportProgress(10);

            // This is the only line that changes the document.
            xmlServices.Add(service);
            progressReporter.ReportProgress(10);

            return new UpgradeActivity(ActivityIndicator.Info, 0.96, "Added AdminChannel Service") { DateStarted = activityStart, DateEnded = DateTime.Now };
        }
    }

    /// <summary>
    /// Moves 5.7.1 from step 0.99 to 1.0. The work itself is done by the shared SkipConfiguration
    /// base; this class only supplies the result.
    /// </summary>
    [Upgrade("5.7.1", 0.99, "5.7.1", 1.0, "6B0FC2D4-E5B8-405e-8ABD-4FC8FB435E64", Description = "Adding SkipConfiguration option to Audit, Content, Pix, Xds, GalraNo Service.")]
    public class UpgradeUnit023 : GalraNo.Hie.Gateway.Configuration.UpgradeUnits.Shared.SkipConfiguration
    {
        /// <summary>
        /// Called with the start time and returns a single Info activity for step 1.0 that includes
        /// the version string 5.7.1.
        /// </summary>
        protected override List<UpgradeActivity> Result(DateTime started)
        {
            return new List<UpgradeActivity> {
                new UpgradeActivity(ActivityIndicator.Info, 1.0, "5.7.1", "Added SkipConfiguration option to Audit, Content, Pix, Xds, GalraNo Service.")
                        {
                            DateStarted = started,
                            DateEnded = DateTime.Now
                        }
            };
        }
    }

    /// <summary>
    /// Moves 5.7.2 from step 1.06 to 1.07 by adding the Xds client endpoint to the web.config
    /// client section.
    /// </summary>
    [Upgrade("5.7.2", 1.06, "5.7.2", 1.07, Description = "Adding Xds Service endpoint to web configuration file")]
    public class UpgradeUnit030 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            List<UpgradeActivity> upgradeActivities = new List<UpgradeActivity>
            {
                this.AddXdsClientServiceToWebConfig(configDocuments)
            };
            return upgradeActivities;
        }

        /// <summary>
        /// Adds Xds client service to Gateway web config.
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity AddXdsClientServiceToWebConfig(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;
            DocumentWithMetadata configFile = this.GetConfig(configDocuments, VersionedDocumentType.WebConfig);

            XDocument document = configFile.Document;
            var systemServices = document.XPathSelectElement("configuration/system.serviceModel/client");
            // This is the same pattern as the content generation endpoint: the client element must
            // exist, and each run appends another endpoint with this name.
            systemServices.Add(
                new XElement(
                    "endpoint",
                    new XAttribute("name", "XdsClientService"),
                    new XAttribute("binding", "wsHttpBinding"),
                    new XAttribute("bindingConfiguration", "DefaultClientServicesBindingConfiguration"),
                    new XAttribute("address", "http://localhost/HieGateway/XdsClientServices/XdsService.svc"),
                    new XAttribute("contract", "GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts.IXdsService")));

            return new UpgradeActivity(ActivityIndicator.Info, 1.07, "Added Xds Service end point") { DateStarted = startActivity, DateEnded = DateTime.Now };
        }
    }

    /// <summary>
    /// Moves 5.7.2 from step 1.07 to 1.08 by flattening the SAML UserCategory element in the HIE
    /// config.
    /// </summary>
    [Upgrade("5.7.2", 1.07, "5.7.2", 1.08, Description = "Restructuring SAML User Category Assertion.")]
    public class UpgradeUnit031 : BaseUpgradeUnit
    {
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, IProgressReporter progressReporter)
        {
            List<UpgradeActivity> upgradeActivities = new List<UpgradeActivity>
            {
                this.RemoveNameFormat(configDocuments)
            };
            return upgradeActivities;
        }

        /// <summary>
        /// Removes the NameFormat and restructures the SAML UserCategory element in the HIE config.
        /// </summary>
        /// <param name="configDocuments">
        /// The Documents to upgrade
        /// </param>
        /// <returns>
        /// The upgrade Activitie
        /// </returns>
        private UpgradeActivity RemoveNameFormat(List<DocumentWithMetadata> configDocuments)
        {
            DateTime startActivity = DateTime.Now;
            DocumentWithMetadata configFile = this.GetConfig(configDocuments, VersionedDocumentType.HieConfig);

            XDocument document = configFile.Document;
            // Every Saml element found is processed, but each one changes only its first
            // UserCategory descendant.
            foreach (var saml in document.DescendantsAnyNs("Saml"))
            {
                // A Saml element without UserCategory is skipped silently, and the activity still
                // reports success.
                var userCategory = saml.DescendantsAnyNs("UserCategory").FirstOrDefault();
                if (userCategory != null)
                {
                    var nameFormat = userCategory.DescendantsAnyNs("NameFormat").FirstOrDefault();
                    if (nameFormat != null)
                    {
                        nameFormat.Remove();
                    }

                    // For example, UserCategory holding NameFormat and AttributeValue with a Code
                    // child ends as UserCategory holding Code directly, appended after its other
                    // children.
                    var attributeValue = userCategory.DescendantsAnyNs("AttributeValue").FirstOrDefault();
                    if (attributeValue != null)
                    {
                        // Nodes returns only the direct children, text included, so each is added
                        // once under UserCategory with its own subtree; the nodes are copied since
                        // they still have a parent when added.
                        attributeValue.Nodes().ForEach(userCategory.Add);
                        // The original AttributeValue and its subtree are removed after the copies
                        // have been added to UserCategory.
                        attributeValue.Remove();
                    }
                }
            }

            return new UpgradeActivity(ActivityIndicator.Info, 1.08, "Removed Name Format and restructured User Category Element") { DateStarted = startActivity, DateEnded = DateTime.Now };
        }
    }
}
