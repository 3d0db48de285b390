/*
 * Moves settings out of the web config into a new hieConfig XML document placed in the same
 * directory. ExecuteInternal creates that document and appends it to the caller's document list.
 * It seeds a HieConfiguration skeleton holding one Rhio, then runs the migration steps in a fixed
 * order, each returning an UpgradeActivity. Most steps copy a section's attributes into child
 * elements, then delete the section and its configSections declaration. The hieConfigHelper field
 * is state shared by the steps, and order matters because some steps read sections that later
 * steps delete. The static helpers at the end convert nested old elements the same way.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using System.Xml.XPath;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.Versioning;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.PatientServices.Core.HieGatewayConfiguration;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    /// <summary>
    /// Moves the configuration from minor version 0.9 to 0.91 within 5.6.6. Every activity this
    /// class creates is tagged 0.91, matching MinorToVersion.
    /// </summary>
    [Upgrade(FromVersion = "5.6.6", MinorFromVersion = 0.9, ToVersion = "5.6.6", MinorToVersion = 0.91, Description = "Migrating to new configuration format")]
    public class UpgradeUnit014566 : BaseUpgradeUnit
    {
        /// <summary>
        /// Used twice: as the file name of the new document beside the web config, and as the
        /// HieConfigPath value written into appSettings. Both therefore refer to the same relative
        /// name.
        /// </summary>
        private const string HieConfigXmlFileName = "hieConfig.xml";
        /// <summary>
        /// Wraps the hieConfig document built in ExecuteInternal and is assigned there before any
        /// step runs. The instance steps that call GetFirstRhio or GetDefaultRhio rely on it, so
        /// they only work inside that call. The static steps take the document as a parameter
        /// instead.
        /// </summary>
        private HieConfigHelper hieConfigHelper;

        /// <summary>
        /// Returns one activity per step in run order, closed by a final informational entry. The
        /// caller's configDocuments list is modified: the new HieConfig document is appended to it.
        /// </summary>
        public override List<UpgradeActivity> ExecuteInternal(List<DocumentWithMetadata> configDocuments, GalraNo.Hie.Configuration.ProgressReporters.IProgressReporter progressReporter)
        {
            var dateStarted = DateTime.Now;

            var webConfigWrapper = GetConfig(configDocuments, GalraNo.Hie.Configuration.Versioning.VersionedDocumentType.Web);
            // The new file goes in the web config's own directory. For a web config at
            // D:\app\web.config, the path built below becomes D:\app\hieConfig.xml.
            var configDirectory = Path.GetDirectoryName(webConfigWrapper.Path);

            var hieConfig = new XDocument();
            var path = configDirectory + Path.DirectorySeparatorChar + HieConfigXmlFileName;
            var hieConfigWrapper = new DocumentWithMetadata(hieConfig) { Path = path, DocumentType = VersionedDocumentType.HieConfig };
            // Adding the wrapper to the shared list is how the new document reaches the caller. It
            // starts empty, and the steps below fill it.
            configDocuments.Add(hieConfigWrapper);

            // Must be created after the document exists and before any step that looks up the
            // Rhio.
            hieConfigHelper = new HieConfigHelper(hieConfig);

            // AddHieConfigPath runs first and only edits the web config. It does not depend on the
            // new document.
            var activities = new List<UpgradeActivity>
            {
                AddHieConfigPath           (webConfigWrapper.Document),
            };

            // AddTopLevelNodesToHieConfig is an iterator, so its body runs only when AddRange
            // enumerates it. That is the moment the HieConfiguration skeleton and its single empty
            // Rhio are created. Every later step that looks up the Rhio or HieConfiguration/Logger
            // needs this to have happened.
            activities.AddRange(AddTopLevelNodesToHieConfig(hieConfig));
            activities.Add(MigrateTopLevelLoggerToHieConfig(hieConfig, webConfigWrapper.Document));
            activities.Add(MigrateAuditConfig              (webConfigWrapper.Document));
            activities.Add(MigrateContentGenerationConfig  (webConfigWrapper.Document));
            // Reads externalSystemId from XdsConfigSection, which MigrateXdsConfig deletes, so
            // this step must stay ahead of it. It also writes IsDefault onto the Rhio before the
            // steps that call GetDefaultRhio: the Rhio logger, GalraNo, patient services and Xds.
            // The earlier Audit and Content steps use GetFirstRhio instead. Rhio children appear
            // in the order these calls add them.
            activities.Add(MigrateRhioTopLevelNodes        (webConfigWrapper.Document));
            // This step and MigrateTopLevelLoggerToHieConfig read the same first Logger element.
            // Neither removes it, so both see it.
            activities.Add(MigrateLogger                   (webConfigWrapper.Document));
            activities.Add(MigrateGalraNoConfig            (webConfigWrapper.Document));
            activities.Add(MigratePatientServicesConfig    (webConfigWrapper.Document));
            activities.Add(MigrateXdsConfig                (webConfigWrapper.Document));
            // XdsRecipient is written under the HieConfiguration root rather than the Rhio, which
            // is why this step takes the document itself.
            activities.Add(MigrateXdsRecipientConfig       (hieConfig,  webConfigWrapper.Document));
            activities.Add(MigrateXdmConfig                (webConfigWrapper.Document));

            // Appended unconditionally, so the list always ends with this entry, even when earlier
            // activities are warnings or errors. Its start time covers the whole run.
            activities.Add(new UpgradeActivity(ActivityIndicator.Informational, 0.91, "Migrated successfully")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            });

            return activities;
        }

        /// <summary>
        /// Creates an Audit node on the first Rhio. It holds Enabled, taken from useAudit and
        /// defaulting to true, and, when the old section has one, a migrated Transport child.
        /// </summary>
        private UpgradeActivity MigrateAuditConfig(XDocument oldConfig)
        {
            var dateStarted = DateTime.Now;
            var defaultRhio = hieConfigHelper.GetFirstRhio();
            var oldNode = oldConfig.XPathSelectElement("/configuration/AuditServiceConfigSection");
            if (oldNode == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find AuditServiceConfigSection in web config")
                                   {
                                       DateStarted = dateStarted,
                                       DateEnded = DateTime.Now
                                   };
            }

            defaultRhio.Add(new XElement("Audit"));
            // Element returns the first Audit child, which is the one just added as long as the
            // Rhio had none before.
            var auditNode = defaultRhio.Element("Audit");
            if (auditNode != null)
            {
                auditNode.Add(new XElement("Enabled", oldNode.AttrOrDefault("useAudit", "true")));
            }
            var oldTransport = oldNode.Element("Transport");
            XElement newTransport;
            if (oldTransport != null && auditNode != null)
            {
                auditNode.Add(new XElement("Transport"));
                newTransport = auditNode.Element("Transport");

                // Copies ip, port, the optional Security block, timeout and transportType into the
                // new Transport; see MigrateTransport.
                MigrateTransport(oldTransport, newTransport);

            }

            // Both the section and its declaration under configSections are removed. The
            // declaration lookup result is used directly, so this step expects the declaration to
            // be present whenever the section is. The same pattern ends every step that deletes a
            // section.
            oldNode.Remove();
            oldConfig.XPathSelectElement("/configuration/configSections/section[@name=\"AuditServiceConfigSection\"]").Remove();

            return new UpgradeActivity(.91, "Successfully migrated Audit config section")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }

        /// <summary>
        /// Fills the identity fields of the single Rhio. Unlike most steps, it neither returns a
        /// warning for a missing section nor removes anything. XdsConfigSection is left in place
        /// for MigrateXdsConfig.
        /// </summary>
        private UpgradeActivity MigrateRhioTopLevelNodes(XDocument webConfig)
        {
            var dateStarted = DateTime.Now;
            var defaultRhio = hieConfigHelper.GetFirstRhio();
            var xdsConfig   = webConfig.XPathSelectElement("/configuration/XdsConfigSection");

            defaultRhio.Add(new XElement("Description", "Default Rhio"));
            defaultRhio.Add(new XElement("ExternalSystemId", xdsConfig.AttrOrEmpty("externalSystemId")));
            defaultRhio.Add(new XElement("Id", "DefaultRhio"));
            // The boolean true is serialized by XElement as the text true.
            defaultRhio.Add(new XElement("IsDefault", true));

            return new UpgradeActivity(.91, "Successfully migrated top level RHIO nodes")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }

        /// <summary>
        /// Fills the root HieConfiguration/Logger created by AddTopLevelNodesToHieConfig. The
        /// source is the first Logger element found anywhere in the web config, because //Logger
        /// matches at any depth. When several Logger elements exist, only the first in document
        /// order is used.
        /// </summary>
        private static UpgradeActivity MigrateTopLevelLoggerToHieConfig(XDocument hieConfig, XDocument oldWebConfig)
        {
            var dateStarted = DateTime.Now;
            var oldLogger = oldWebConfig.XPathSelectElements("//Logger");
            if (oldLogger.IsNullOrEmpty())
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find any loggers in web config")
                               {
                                    DateStarted = dateStarted,
                                    DateEnded = DateTime.Now
                               };
            }

            var logger = oldLogger.First();
            // This relative path is evaluated from the document node, so it selects only the
            // Logger directly under HieConfiguration.
            var newLogger = hieConfig.XPathSelectElement("HieConfiguration/Logger");

            // cleanFrequency is copied as text and is empty when the attribute is absent.
            newLogger.Add(new XElement("CleaningFrequency",    logger.AttrOrEmpty("cleanFrequency")));

            // Keeps only the directory of the old log file and appends a fixed name with a literal
            // backslash. C:\Logs\app.log becomes C:\Logs\HieGateway.log. A bare name such as
            // app.log has an empty directory and yields \HieGateway.log. An empty or missing
            // filePath stays empty.
            var filePath = logger.AttrOrEmpty("filePath");
            if (!filePath.IsNullOrEmpty())
            {
                filePath = Path.GetDirectoryName(filePath);
                filePath += "\\HieGateway.log";    
            }

            newLogger.Add(new XElement("FilePath",             filePath));
            // logVerbose defaults to the text false when absent.
            newLogger.Add(new XElement("LogVerbose",           logger.AttrOrDefault("logVerbose", "false")));

            return new UpgradeActivity(.91, "Successfully migrated Logger")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }

        /// <summary>
        /// Uses the same source element and the same path rule as the root logger. It writes a
        /// complete Logger element under the default Rhio, with the file name DefaultRhio.log, so
        /// both log files share one directory.
        /// </summary>
        private UpgradeActivity MigrateLogger(XDocument webConfig)
        {
            var dateStarted = DateTime.Now;
            var oldLogger = webConfig.XPathSelectElements("//Logger");
            if (oldLogger.IsNullOrEmpty())
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find any loggers in web config")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
            }

            var logger         = oldLogger.First();
            var defaultRhio    = hieConfigHelper.GetDefaultRhio();

            var filePath = logger.AttrOrEmpty("filePath");

            if (!filePath.IsNullOrEmpty())
            {
                // Example: C:\Logs\app.log becomes C:\Logs\DefaultRhio.log.
                filePath = Path.GetDirectoryName(filePath);
                filePath += "\\DefaultRhio.log";
            }

            defaultRhio.Add(new XElement("Logger",
                                        new XElement("CleaningFrequency",  logger.AttrOrEmpty("cleanFrequency")),
                                        new XElement("FilePath",           filePath),
                                        new XElement("LogVerbose",         logger.AttrOrDefault("logVerbose", "false"))));

            return new UpgradeActivity(.91, "Successfully migrated Logger")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }

        /// <summary>
        /// Registers the new file in appSettings under the key HieConfigPath, using the bare file
        /// name rather than the full path built in ExecuteInternal.
        /// </summary>
        private static UpgradeActivity AddHieConfigPath(XDocument webConfig)
        {
            var dateStarted = DateTime.Now;

            try
            {
                // If the web config has no appSettings element, Add is called on null. The
                // resulting exception is turned into an Error activity by the catch below, and the
                // run continues.
                var appSettings = webConfig.XPathSelectElement("/configuration/appSettings");
                appSettings.Add(new XElement("add",
                                    new XAttribute("key", "HieConfigPath"),
                                    new XAttribute("value", HieConfigXmlFileName)));

                return new UpgradeActivity(.91, "Added HieConfigPath to web config.")
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }
            catch (Exception e)
            {
                return new UpgradeActivity(ActivityIndicator.Error, 0.91, "There was an error when trying to add HieConfigPath to the old web.config: '{0}'"
                                                                    .FormatStr(e.Message))
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }
        }

        /// <summary>
        /// Builds HieConfiguration with empty CodeBaseVersion, HieGatewayVersion and Logger nodes,
        /// plus a Rhios list holding exactly one empty Rhio for the later steps to fill. Because it
        /// uses yield, nothing is added until the result is enumerated.
        /// </summary>
        private static IEnumerable<UpgradeActivity> AddTopLevelNodesToHieConfig(XDocument hieConfig)
        {
            var dateStarted = DateTime.Now;
            hieConfig.Add(new XElement("HieConfiguration",
                                        new XElement("CodeBaseVersion"),
                                        new XElement("HieGatewayVersion"),
                                        new XElement("Logger"),
                                        new XElement("Rhios",
                                            new XElement("Rhio"))));
            yield return new UpgradeActivity(ActivityIndicator.Informational, 0.91, "Adding top level nodes to hieConfig")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            };
        }

        /// <summary>
        /// Nothing from XdmConfigSection is carried forward: the section and its declaration are
        /// only deleted.
        /// </summary>
        private static UpgradeActivity MigrateXdmConfig(XDocument oldConfig)
        {
            var dateStarted = DateTime.Now;
            var oldNode     = oldConfig.XPathSelectElement("/configuration/XdmConfigSection");
            if (oldNode == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find XdmConfigSection in web config")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
            }

            oldNode.Remove();
            oldConfig.XPathSelectElement("/configuration/configSections/section[@name=\"XdmConfigSection\"]").Remove();

            return new UpgradeActivity(.91, "Successfully migrated XdmConfigSection section")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }

        /// <summary>
        /// Copies the GalraNo service settings into a GalraNo node on the default Rhio.
        /// Terminologies are added only when the old section has that child.
        /// </summary>
        private UpgradeActivity MigrateGalraNoConfig(XDocument oldConfig)
        {
            var dateStarted = DateTime.Now;
            var defaultRhio = hieConfigHelper.GetDefaultRhio();
            var oldNode     = oldConfig.XPathSelectElement("/configuration/GalraNoServiceConfigSection");
            if (oldNode == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find GalraNoServiceConfigSection in web config")
                                                {
                                                    DateStarted = dateStarted,
                                                    DateEnded = DateTime.Now
                                                };
            }

            defaultRhio.Add(new XElement("GalraNo"));
            var galraNoNode = defaultRhio.Element("GalraNo");
            if (galraNoNode != null)
            {
                // Each setting is copied as text. An absent attribute becomes an empty element
                // rather than being left out.
                galraNoNode.Add(new XElement("DefaultStylesheetUri", oldNode.AttrOrEmpty("defaultStylesheetLocation")));
                galraNoNode.Add(new XElement("ExternalSystemId",     oldNode.AttrOrEmpty("externalSystemId")));
                galraNoNode.Add(new XElement("PatientMatchCriteria", oldNode.AttrOrEmpty("patientMatchCriteria")));
            }

            var oldTerminology = oldNode.Element("Terminologies");

            if (oldTerminology != null && galraNoNode != null)
            {
                // The old attribute names carry an xds prefix that the new element names drop; for
                // example, xdsConfidentialityCodeSet becomes ConfidentialityCodeSet.
                galraNoNode.Add(new XElement("Terminologies", 
                                                new XElement("ConfidentialityCodeSet", oldTerminology.AttrOrEmpty("xdsConfidentialityCodeSet")),
                                                new XElement("PracticeSettingsCodeSet", oldTerminology.AttrOrEmpty("xdsPracticeSettingsCodeSet"))));
            }

            oldNode.Remove();
            oldConfig.XPathSelectElement("/configuration/configSections/section[@name=\"GalraNoServiceConfigSection\"]").Remove();

            return new UpgradeActivity(.91, "Successfully migrated GalraNoServiceConfig section")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }

        /// <summary>
        /// Moves the content generation settings into a Content node on the first Rhio.
        /// </summary>
        private UpgradeActivity MigrateContentGenerationConfig(XDocument oldConfig)
        {
            var dateStarted = DateTime.Now;
            var defaultRhio = hieConfigHelper.GetFirstRhio();
            var oldNode = oldConfig.XPathSelectElement("/configuration/ContentGenerationConfigSection");
            if (oldNode == null)
            {
                // This warning is created without start and end times.
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find ContentGenerationConfigSection in web config");
            }

            defaultRhio.Add(new XElement("Content"));
            var contentNode = defaultRhio.Element("Content");
            if (contentNode != null)
            {
                // EnableImpersonation defaults to false. The formatting agent, domain, password
                // and user name are copied verbatim as text and are empty when absent.
                contentNode.Add(new XElement("EnableImpersonation",     oldNode.AttrOrDefault("enableImpersonation", "false")));
                contentNode.Add(new XElement("FormattingAgent",         oldNode.AttrOrEmpty("formattingAgent")));
                contentNode.Add(new XElement("ImpersonationDomain",     oldNode.AttrOrEmpty("impersonationUserDomain")));
                contentNode.Add(new XElement("ImpersonationPassword",   oldNode.AttrOrEmpty("impersonationPassword")));
                contentNode.Add(new XElement("ImpersonationUserName",   oldNode.AttrOrEmpty("impersonationUserName")));
            }

            oldNode.Remove();
            oldConfig.XPathSelectElement("/configuration/configSections/section[@name=\"ContentGenerationConfigSection\"]").Remove();

            return new UpgradeActivity(.91, "Successfully migrated ContentGeneration section")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }

        /// <summary>
        /// The rhios variable holds the HieConfiguration root, not the Rhios list. XdsRecipient
        /// therefore becomes a top-level sibling of Rhios and Logger, filled from the old
        /// XdrConfigSection.
        /// </summary>
        private static UpgradeActivity MigrateXdsRecipientConfig(XDocument hieConfig, XDocument oldConfig)
        {
            var dateStarted = DateTime.Now;
            var rhios    = hieConfig.Element("HieConfiguration");
            var oldNode  = oldConfig.XPathSelectElement("/configuration/XdrConfigSection");
            if (oldNode == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find XdrConfigSection in web config")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
            }

            if (rhios != null)
            {
                rhios.Add(new XElement("XdsRecipient"));
                var xdsRecipient = rhios.Element("XdsRecipient");
                if (xdsRecipient != null)
                {
                    xdsRecipient.Add(new XElement("EnterpriseId", oldNode.AttrOrEmpty("enterpriseId")));
                    xdsRecipient.Add(new XElement("PracticeId",   oldNode.AttrOrEmpty("practiceId")));
                    xdsRecipient.Add(new XElement("ProviderId",   oldNode.AttrOrEmpty("providerId")));
                    // UseAudit defaults to false here, whereas Audit/Enabled in MigrateAuditConfig
                    // defaults to true.
                    xdsRecipient.Add(new XElement("UseAudit",     oldNode.AttrOrDefault("useAudit", "false")));
                    xdsRecipient.Add(new XElement("UserId",       oldNode.AttrOrEmpty("userId")));
                }
            }

            oldNode.Remove();
            oldConfig.XPathSelectElement("/configuration/configSections/section[@name=\"XdrConfigSection\"]").Remove();

            return new UpgradeActivity(.91, "Successfully migrated xdr section")
                               {
                                   DateStarted = dateStarted,
                                   DateEnded = DateTime.Now
                               };
        }    

        /// <summary>
        /// Builds the Xds node on the default Rhio. Children appear in the order of the Add calls,
        /// which here is alphabetical by element name: CertificateName, CrossCommunity,
        /// CustomSoapHeader, ExternalSystemId, LocalCommunity, Mode, PublishingRepositoryUri, Saml.
        /// Moving a block changes where its element appears in the output.
        /// </summary>
        private UpgradeActivity MigrateXdsConfig(XDocument webConfig)
        {
            var dateStarted = DateTime.Now;
            var defaultRhio = hieConfigHelper.GetDefaultRhio();
            var oldNode     = webConfig.XPathSelectElement("/configuration/XdsConfigSection");
            if (oldNode == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find XdsConfigSection in web config")
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }

            defaultRhio.Add(new XElement("Xds"));
            var xdsNode = defaultRhio.Element("Xds");
            if (xdsNode != null)
            {
                xdsNode.Add(new XElement("CertificateName", oldNode.AttrOrEmpty("certificateName")));
            }

            // A relative path, so this finds only a direct XdsCrossCommunity child of the section.
            var oldCrossCommunityNode = oldNode.XPathSelectElement("XdsCrossCommunity");
            if (oldCrossCommunityNode != null && xdsNode != null)
            {
                xdsNode.Add(new XElement("CrossCommunity",
                                new XElement("InitiatingGatewayUri", oldCrossCommunityNode.AttrOrEmpty("initiatingGatewayUri"))));
            }

            var customSoapHeaderNode = oldNode.Element("CustomSoapHeader");
            if (customSoapHeaderNode != null)
            {
                // AddCustomSoapHaderConfig reads fromAddress and useToAddress through
                // Attribute(...).Value. Both attributes must therefore be present on the old
                // CustomSoapHeader.
                AddCustomSoapHaderConfig(xdsNode, customSoapHeaderNode);
            }

            if (xdsNode != null)
            {
                xdsNode.Add(new XElement("ExternalSystemId", oldNode.AttrOrEmpty("externalSystemId")));
            }

            var localCommunityNode = oldNode.XPathSelectElement("XdsLocalCommunity");
            if (localCommunityNode != null )
            {
                if (xdsNode != null)
                {
                    xdsNode.Add(new XElement("LocalCommunity",
                        new XElement("RegistryUri", localCommunityNode.AttrOrEmpty("registryUri"))));
                }

                // The leading // makes this path search the whole web config from its root, not
                // just this section. Repository add entries under any XdsLocalCommunity element
                // are collected.
                var repositoryNodes = oldNode.XPathSelectElements("//XdsLocalCommunity/Repositories/add");
                if (!repositoryNodes.IsNullOrEmpty() && xdsNode != null)
                {
                    // LocalCommunity exists at this point because it was added just above under
                    // the same xdsNode check.
                    xdsNode.Element("LocalCommunity").Add(new XElement("Repositories"));
                    var repositoriesNode = xdsNode.XPathSelectElement("LocalCommunity/Repositories");
                    foreach (var repositoryNode in repositoryNodes)
                    {
                        // Each add entry becomes one Repository. For name=Main, oid=1.2.3 and
                        // uri=u1, the result is a Repository with Name Main, Oid 1.2.3 and Uri u1.
                        // Any absent attribute gives empty text.
                        repositoriesNode.Add(new XElement("Repository",
                                                new XElement("Name", repositoryNode.AttrOrEmpty("name")),
                                                new XElement("Oid",  repositoryNode.AttrOrEmpty("oid")),
                                                new XElement("Uri",  repositoryNode.AttrOrEmpty("uri"))));
                    }
                    
                }
            }

            if (xdsNode != null)
            {
                xdsNode.Add(new XElement("Mode",                    oldNode.AttrOrEmpty("mode")));
                xdsNode.Add(new XElement("PublishingRepositoryUri", oldNode.AttrOrEmpty("publishingRepositoryUri")));
            }

            var samlNode = oldNode.Element("Saml");
            if (samlNode != null && xdsNode != null)
            {
                xdsNode.Add(new XElement("Saml"));
                var xdsSamlNode = xdsNode.Element("Saml");
                // Saml gets Enabled, defaulting to false, and IncludeSignature, defaulting to
                // true.
                MigrateSaml(samlNode, xdsSamlNode);
            }

            oldNode.Remove();
            webConfig.XPathSelectElement("/configuration/configSections/section[@name=\"XdsConfigSection\"]").Remove();

            return new UpgradeActivity(.91, "Successfully migrated xds section")
            {
                DateStarted = dateStarted,
                DateEnded = DateTime.Now
            };

        }

        /// <summary>
        /// Builds a Pix node on the default Rhio. It gets a V2 child from Hl7Version2 and a V3
        /// child from Hl7Version3, each only when the old element exists. As in MigrateXdsConfig,
        /// the V2 and V3 children are added in alphabetical order of element name. The null-checked
        /// blocks are interleaved, and they must stay in this sequence for the output order to stay
        /// the same.
        /// </summary>
        private UpgradeActivity MigratePatientServicesConfig(XDocument webConfig)
        {
            var dateStarted = DateTime.Now;
            var defaultRhio = hieConfigHelper.GetDefaultRhio();
            var oldNode     = webConfig.XPathSelectElement("/configuration/PatientServicesConfigSection");

            if (oldNode == null)
            {
                return new UpgradeActivity(ActivityIndicator.Warning, 0.91, "Could not find PatientServicesConfigSection in web config")
                {
                    DateStarted = dateStarted,
                    DateEnded = DateTime.Now
                };
            }

            defaultRhio.Add(new XElement("Pix"));
            var pixNode = defaultRhio.Element("Pix");

            var hl7V2Node = oldNode.Element("Hl7Version2");
            if (hl7V2Node != null && pixNode != null)
            {
                pixNode.Add(new XElement("V2"));
                var v2Node = pixNode.Element("V2");

                if (v2Node != null)
                {
                    // adtType defaults to ADTA04 when absent.
                    v2Node.Add(new XElement("AdtType", hl7V2Node.AttrOrDefault("adtType", "ADTA04")));    
                }
                
                var applicationInfoNode = hl7V2Node.Element("ApplicationInfo");
                if(applicationInfoNode != null && v2Node != null)
                {
                    v2Node.Add(new XElement("ApplicationInfo"));
                    // ElementOrCreate finds the ApplicationInfo added on the line above.
                    var v2ApplicationInfoNode = v2Node.ElementOrCreate("ApplicationInfo");
                    MigrateApplicationInfo(applicationInfoNode, v2ApplicationInfoNode);
                }

                if (v2Node != null)
                {
                    v2Node.Add(new XElement("AssigningAuthorityIdTypeInDemographicsFilter", hl7V2Node.AttrOrDefault("assigningAuthorityIdTypeInDemographicsFilter", "false")));
                    v2Node.Add(new XElement("EmpiDeptCode",                                 hl7V2Node.AttrOrEmpty("empiDeptCode")));
                    v2Node.Add(new XElement("LogPatientCollection",                         hl7V2Node.AttrOrDefault("logPatientCollection", "false")));
                    v2Node.Add(new XElement("MeditechSendSsn",                              hl7V2Node.AttrOrDefault("meditechSendSsn", "false")));
                }

                var messageHeaderNode = hl7V2Node.Element("MessageHeader");
                if (messageHeaderNode != null && v2Node != null)
                {
                    v2Node.Add(new XElement("MessageHeader"));
                    var v2MessageHeaderNode = v2Node.Element("MessageHeader");
                    // Receiving and Sending names default to an underscore; see
                    // MigrateMessageHeader.
                    MigrateMessageHeader(messageHeaderNode, v2MessageHeaderNode);
                }

                var pdqTransportNode = hl7V2Node.Element("PdqTransport");
                if (pdqTransportNode != null && v2Node != null)
                {
                    v2Node.Add(new XElement("PdqQueryTransport"));
                    var v2PdqQueryTransport =v2Node.Element("PdqQueryTransport");
                    // The old PdqTransport is renamed PdqQueryTransport in the new format.
                    MigrateTransport(pdqTransportNode, v2PdqQueryTransport);
                }

                var pixFeedTransportNode = hl7V2Node.Element("AdtTransport");
                if (pixFeedTransportNode !=  null && v2Node != null)
                {
                    // The old AdtTransport becomes PixFeedTransport.
                    v2Node.Add(new XElement("PixFeedTransport"));
                    var v2PixFeedTransportNode = v2Node.Element("PixFeedTransport");
                    MigrateTransport(pixFeedTransportNode, v2PixFeedTransportNode);
                }

                var pixQueryTransportNode = hl7V2Node.Element("PixQueryTransport");
                // When there is no PixQueryTransport, the PDQ transport is reused. The same old
                // element is then migrated twice, once as PdqQueryTransport and once as
                // PixQueryTransport, with identical values.
                if (pixQueryTransportNode == null) pixQueryTransportNode = pdqTransportNode;
                if (pixQueryTransportNode != null && v2Node !=  null)
                {
                    v2Node.Add(new XElement("PixQueryTransport"));
                    var v2PixQueryTransportNode = v2Node.Element("PixQueryTransport");
                    MigrateTransport(pixQueryTransportNode, v2PixQueryTransportNode);
                }

                if (v2Node != null)
                {
                    // The old empiType attribute becomes ProcessorType, defaulting to GalraNoMPI.
                    // The other V2 defaults apply only when an attribute is absent, for example a
                    // request quantity limit of 10.
                    v2Node.Add(new XElement("ProcessorType",                hl7V2Node.AttrOrDefault("empiType", "GalraNoMPI")));
                    v2Node.Add(new XElement("QpdMessageQueryName",          hl7V2Node.AttrOrDefault("qpdMessageQueryName", "Q23^Get_Corresponding_IDs")));
                    v2Node.Add(new XElement("QueryIhe",                     hl7V2Node.AttrOrDefault("queryIhe", "false")));
                    v2Node.Add(new XElement("RcpRequestQuantityLimit",      hl7V2Node.AttrOrDefault("rcpRequestQuantityLimit", "10")));
                    v2Node.Add(new XElement("ThrowOnEmptyExternalId",       hl7V2Node.AttrOrDefault("throwOnEmptyExternalId", "false")));
                    v2Node.Add(new XElement("UseAudit",                     hl7V2Node.AttrOrDefault("useAudit", "false")));
                    v2Node.Add(new XElement("UsePersonNbrAsPatientId",      hl7V2Node.AttrOrDefault("usePersonNbrAsPatientId", "false")));
                }  
            }

            var hl7V3Node = oldNode.Element("Hl7Version3");
            if (hl7V3Node != null && pixNode != null)
            {
                pixNode.Add(new XElement("V3"));
                var v3Node = pixNode.Element("V3");

                var applicationInfoNode = hl7V3Node.Element("ApplicationInfo");
                if (applicationInfoNode != null && v3Node != null)
                {
                    v3Node.Add(new XElement("ApplicationInfo"));
                    var v3ApplicationInfoNode = v3Node.Element("ApplicationInfo");
                    MigrateApplicationInfo(applicationInfoNode, v3ApplicationInfoNode);
                }

                if (v3Node != null)
                {
                    v3Node.Add(new XElement("CertificateName", hl7V3Node.AttrOrEmpty("certificateName")));

                    var customSoapHeaderNode = hl7V3Node.Element("CustomSoapHeader");
                    if (customSoapHeaderNode != null)
                    {
                        AddCustomSoapHaderConfig(v3Node, customSoapHeaderNode);
                    }

                    // For V3, ExternalSystemId defaults to the text 0 when the attribute is
                    // absent.
                    v3Node.Add(new XElement("ExternalSystemId", hl7V3Node.AttrOrDefault("externalSystemId", "0")));
                }

                var messageHeaderNode = hl7V3Node.Element("MessageHeader");
                if (messageHeaderNode != null && v3Node != null)
                {
                    v3Node.Add(new XElement("MessageHeader"));
                    var v3MessageHeaderNode = v3Node.Element("MessageHeader");
                    MigrateMessageHeader(messageHeaderNode, v3MessageHeaderNode);
                }

                if (v3Node != null)
                {
                    v3Node.Add(new XElement("PatientFeedUri", hl7V3Node.AttrOrEmpty("patientFeedUri")));
                    v3Node.Add(new XElement("PdqUri", hl7V3Node.AttrOrEmpty("pdqUri")));
                    v3Node.Add(new XElement("PixQueryUri", hl7V3Node.AttrOrEmpty("pixQueryUri")));
                }

                var samlNode = hl7V3Node.Element("Saml");
                if (samlNode != null && v3Node != null)
                {
                    v3Node.Add(new XElement("Saml"));
                    var v3SamlNode = v3Node.Element("Saml");
                    MigrateSaml(samlNode, v3SamlNode);
                }

                
                if (v3Node != null)
                {
                    v3Node.Add(new XElement("UseAudit", hl7V3Node.AttrOrDefault("useAudit", "false")));    
                }
                

                // Version comes from messageVersion on the outer PatientServicesConfigSection, not
                // from Hl7Version3. It is written only when an Hl7Version3 element exists.
                pixNode.Add(new XElement("Version", oldNode.AttrOrEmpty("messageVersion")));
            }

            // The section is removed even when neither Hl7Version2 nor Hl7Version3 exists, which
            // leaves an empty Pix node on the Rhio.
            oldNode.Remove();
            webConfig.XPathSelectElement("/configuration/configSections/section[@name=\"PatientServicesConfigSection\"]").Remove();

            return new UpgradeActivity(.91, "Successfully migrated patient services section")
                        {
                            DateStarted = dateStarted,
                            DateEnded = DateTime.Now
                        };
        }

        /// <summary>
        /// Builds a CustomSoapHeader with FromAddress and UseToAddress and appends it to element.
        /// It reads the attributes directly rather than through AttrOrEmpty. A missing fromAddress
        /// or useToAddress therefore throws a NullReferenceException instead of producing an empty
        /// value.
        /// </summary>
        private static void AddCustomSoapHaderConfig(XElement element, XElement oldElement)
        {
            var customSoapHeaderNode = new XElement("CustomSoapHeader");
            customSoapHeaderNode.Add(new XElement("FromAddress",    oldElement.Attribute("fromAddress").Value));
            customSoapHeaderNode.Add(new XElement("UseToAddress",   oldElement.Attribute("useToAddress").Value));
            element.Add(customSoapHeaderNode);
        }

        /// <summary>
        /// Turns a transport's attributes into child elements in the order Ip, Port, optional
        /// Security, Timeout, TransportType. Ip, Port and TransportType are empty when their
        /// attributes are absent; Timeout defaults to 4000.
        /// </summary>
        private static void MigrateTransport(XElement oldElement, XElement newElement)
        {
            newElement.Add(new XElement("Ip",           oldElement.AttrOrEmpty("ip")));
            newElement.Add(new XElement("Port",         oldElement.AttrOrEmpty("port")));

            var securityNode = oldElement.Element("Security");
            if (securityNode != null)
            {
                newElement.Add(new XElement("Security"));
                var newSecurityNode = newElement.Element("Security");
                if (newSecurityNode != null)
                {
                    newSecurityNode.Add(new XElement("CertificatePath", securityNode.AttrOrEmpty("certificatePath")));
                    // The old attribute is spelled targetCN; the new element is TargetCn.
                    newSecurityNode.Add(new XElement("TargetCn",        securityNode.AttrOrEmpty("targetCN")));    
                }
            }

            newElement.Add(new XElement("Timeout",      oldElement.AttrOrDefault("timeout", "4000")));
            newElement.Add(new XElement("TransportType",oldElement.AttrOrEmpty("transportType")));
        }

        /// <summary>
        /// Migrates the optional Receiving and Sending blocks. Each present block gets
        /// ApplicationName and Facility, both defaulting to an underscore. An absent block produces
        /// no element at all.
        /// </summary>
        private static void MigrateMessageHeader(XElement oldElement, XElement newElement)
        {
            var receivingNode = oldElement.Element("Receiving");
            if (receivingNode != null)
            {
                newElement.Add(new XElement("Receiving"));
                var newReceivingNode = newElement.Element("Receiving");
                if (newReceivingNode != null)
                {
                    newReceivingNode.Add(new XElement("ApplicationName",    receivingNode.AttrOrDefault("applicationName", "_")));
                    newReceivingNode.Add(new XElement("Facility",           receivingNode.AttrOrDefault("facility", "_")));
                }
            }

            var sendingNode = oldElement.Element("Sending");
            if (sendingNode != null)
            {
                newElement.Add(new XElement("Sending"));
                var newSendingNode = newElement.Element("Sending");
                if (newSendingNode != null)
                {
                    newSendingNode.Add(new XElement("ApplicationName",    sendingNode.AttrOrDefault("applicationName", "_")));
                    newSendingNode.Add(new XElement("Facility",           sendingNode.AttrOrDefault("facility", "_")));
                }
            }
        }

        /// <summary>
        /// Follows the same pattern as MigrateMessageHeader, for ExternalSystem and SendingSystem.
        /// Name defaults to an underscore and Oid to empty text, and an absent block is skipped.
        /// </summary>
        private static void MigrateApplicationInfo(XElement oldElement, XElement newElement)
        {
            var externalSystemNode = oldElement.Element("ExternalSystem");
            if (externalSystemNode != null)
            {
                newElement.Add(new XElement("ExternalSystem"));
                var newExternalSystemNode = newElement.Element("ExternalSystem");
                if (newExternalSystemNode != null)
                {
                    newExternalSystemNode.Add(new XElement("Name",  externalSystemNode.AttrOrDefault("name", "_")));
                    newExternalSystemNode.Add(new XElement("Oid",   externalSystemNode.AttrOrEmpty("oid")));    
                }
            }

            var sendingSystemNode = oldElement.Element("SendingSystem");
            if (sendingSystemNode != null)
            {
                newElement.Add(new XElement("SendingSystem"));
                var newSendingSystemNode = newElement.Element("SendingSystem");
                if (newSendingSystemNode != null)
                {
                    newSendingSystemNode.Add(new XElement("Name",   sendingSystemNode.AttrOrDefault("name", "_")));
                    newSendingSystemNode.Add(new XElement("Oid",    sendingSystemNode.AttrOrEmpty("oid")));    
                }
            }
        }

        /// <summary>
        /// Only enabled and includeSignature are carried over. Enabled defaults to false and
        /// IncludeSignature to true.
        /// </summary>
        private static void MigrateSaml(XElement oldElement, XElement newElement)
        {
            newElement.Add(new XElement("Enabled",          oldElement.AttrOrDefault("enabled", "false")));
            newElement.Add(new XElement("IncludeSignature", oldElement.AttrOrDefault("includeSignature", "true")));    
        }
    }
}
