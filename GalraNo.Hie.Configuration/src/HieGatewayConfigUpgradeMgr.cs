/*
 * Runs configuration upgrades for an HIE gateway, with PreUpgradeProcessing and
 * PostUpgradeProcessing overriding members of BaseUpgradeMgr. The constructor loads the gateway
 * web.config, any HIE config it points to and an optional admin web.config into Documents.
 * PreUpgradeProcessing reads the comma-separated GUIDs of already executed cross-branch units from
 * the web.config appSettings and stores them in CallContext under "executedUnits".
 * PostUpgradeProcessing writes that list back into the web.config and the admin config. When any
 * upgrade activity ran, it also records the reached versions, copies each file to a ConfigBackup
 * folder and saves all documents.
 */
namespace GalraNo.Hie.Configuration
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.IO;
    using System.Linq;
    using System.Reflection;
    using System.Runtime.Remoting.Messaging;
    using System.Xml.Linq;
    using System.Xml.XPath;
    using GalraNo.Hie.Configuration.Versioning;
    using GalraNo.Hie.Core.Extensions;

    public class HieGatewayConfigUpgradeMgr : BaseUpgradeMgr
    {
        private readonly HieDocumentRepository documentRepository;

        /// <summary>
        /// little helper ctor
        /// </summary>
        /// <param name="webConfigPath">web.config path</param>
        /// <param name="assembly">assembly to load upgrade units from</param>
        /// <param name="adminWebConfigPath"></param>
        public HieGatewayConfigUpgradeMgr(string webConfigPath, Assembly assembly, string adminWebConfigPath = null)
            : this(webConfigPath, assembly, null, adminWebConfigPath)
        {
        }

        /// <summary>
        /// Uses the default gateway upgrade unit loader for the given assembly.
        /// </summary>
        /// <param name="webConfigPath"></param>
        /// <param name="assembly"></param>
        /// <param name="backgroundWorker"></param>
        /// <param name="adminWebConfigPath"></param>
        public HieGatewayConfigUpgradeMgr(string webConfigPath, Assembly assembly, BackgroundWorker backgroundWorker, string adminWebConfigPath = null)
            : this(webConfigPath, assembly, backgroundWorker, new HieGatewayUpgradeUnitLoader(assembly), adminWebConfigPath)
        {
        }

        /// <summary>
        /// Prepares all the configuration and upgrade units for use by this manager
        /// </summary>
        /// <param name="webConfigPath">path of web/.config to be upgraded</param>
        /// <param name="assembly">assembly to locate upgrade units in</param>
        /// <param name="backgroundWorker">used to report progress - can be null</param>
        /// <param name="unitLoader">the object responsible for loading upgrades</param>
        /// <param name="adminWebConfigPath"></param>
        public HieGatewayConfigUpgradeMgr(string webConfigPath, Assembly assembly, BackgroundWorker backgroundWorker, IUpgradeUnitLoader unitLoader, string adminWebConfigPath = null)
            : base(assembly, backgroundWorker, unitLoader)
        {
            // A null path fails here; an empty one fails inside the repository's Load during
            // ToList.
            if (webConfigPath == null)
            {
                throw new ArgumentNullException("webConfigPath");
            }
            documentRepository = new HieDocumentRepository();

            // ToList forces the repository's lazy Load, so unreadable files throw from this
            // constructor.
            Documents = documentRepository.Load(webConfigPath).ToList();


            if (!string.IsNullOrEmpty(adminWebConfigPath))
            {
                // The admin document is appended after the gateway documents and may already have
                // had its version keys written to disk while loading.
                Documents.Add(HieDocumentRepository.LoadAdminConfig(adminWebConfigPath));
            }
        }

        /// <summary>
        /// Copies each document's file as it currently exists on disk into a ConfigBackup folder
        /// next to it, skipping documents whose path does not exist.
        /// </summary>
        private void BackupConfigFile() 
        {
            foreach (DocumentWithMetadata document in this.Documents)
            {

                if (File.Exists(document.Path))
                {
                    var filePath = document.Path;
                    var fileData = File.ReadAllText(filePath);
                    // The folder is created on first use, e.g. C:\site\web.config is backed up
                    // into C:\site\ConfigBackup.
                    var backupFolder = string.Concat(Path.GetDirectoryName(filePath), Path.DirectorySeparatorChar, "ConfigBackup");
                    if (!Directory.Exists(backupFolder))
                    {
                        Directory.CreateDirectory(backupFolder);
                    }

                    // The name has one-second resolution and includes the source file name, so
                    // documents in the same folder backed up within one second each keep their
                    // own backup.
                    var backupPath = backupFolder + "\\configBackup_" + Path.GetFileName(filePath) + "_" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".config";
                    File.WriteAllText(backupPath, fileData);
                }
            }
            
        }

        /// <summary>
        /// Set the configuration versions on the web config and possibly the hie config based on the 
        /// results of running the upgrade.
        /// </summary>
        /// <param name="upgradeResult"></param>
        protected override void PostUpgradeProcessing(UpgradeResult upgradeResult)
        {
            // The executed-unit ids are written into the web.config, and into the admin config
            // when loaded, before the early return; with no upgrade activities nothing is saved
            // afterwards, so these attribute updates stay in memory.
            SaveCrossBranchUniqueIds(VersionedDocumentType.WebConfig);

            if (Documents.Any(d => d.DocumentType == VersionedDocumentType.AdminWebConfig))
            {
                SaveCrossBranchUniqueIds(VersionedDocumentType.AdminWebConfig);
            }

            if (upgradeResult.UpgradeActivities.Count <= 0)
            {
                return;
            }

            // The last activity's version and codebase version are reported as the ones reached.
            upgradeResult.UpgradedToVersion = upgradeResult.UpgradeActivities.Last().UpgradeVersion;

            upgradeResult.UpgradedToCodeBase = upgradeResult.UpgradeActivities.Last().UpgradeCodeBaseVersion;

            SetStatusFromUpgradeActivities(upgradeResult);

            // The backup must precede the save below, so the copies hold the file contents from
            // before the upgraded documents are written.
            BackupConfigFile();

            this.documentRepository.Save(Documents);
        }

        /// <summary>
        /// Prepare the upgrade units to run
        /// </summary>
        protected override void PreUpgradeProcessing()
        {
            // If missing, the key is created and saved without a value, so on a first run the
            // attribute is absent and the list stays empty.
            var gatewayDoc = GetCrossBranchUnitsExecutedAppSetting();

            var gatewayVersionAttribute = gatewayDoc.Attribute("value");

            var executedUnits = new List<Guid>();

            if (gatewayVersionAttribute != null && !string.IsNullOrEmpty(gatewayVersionAttribute.Value))
            {
                // Each comma-separated entry must parse as a GUID or the Guid constructor throws
                // FormatException; e.g. "A,B,A" with valid GUIDs A and B gives three entries,
                // reduced to two by Distinct below.
                gatewayVersionAttribute.Value.Split(char.Parse(",")).ToList().ForEach(s => executedUnits.Add(new Guid(s)));
            }
            
            // The list is kept in the logical call context under executedUnits, where
            // SaveCrossBranchUniqueIds reads it back after the upgrade.
            CallContext.SetData("executedUnits", executedUnits.Distinct().ToList());
        }

        /// <summary>
        /// Writes the executed-unit GUIDs from CallContext into the value attribute of the given
        /// document's cross-branch key, comma-separated in the same form PreUpgradeProcessing
        /// parses.
        /// </summary>
        private void SaveCrossBranchUniqueIds(VersionedDocumentType docType)
        {
            var data = CallContext.GetData("executedUnits") as List<Guid>;
            // The key element is looked up, and if absent created and saved, before the null
            // check, so this happens even when no list was stored.
            var hieUid = GetCrossBranchUnitsExecutedAppSetting(docType);
            
            // With no list in the call context the document's value is left as it is.
            if (data == null)
            {
                return;
            }

            var keys = string.Join(",", data);
            var attribute = hieUid.Attribute("value");
            
            if (attribute != null)
            {
                attribute.Value = keys;
            }
            else
            {
                hieUid.Add(new XAttribute("value", keys));
            }
        }

        /// <summary>
        /// Returns the add element for the cross-branch key in the first loaded document of the
        /// given type, creating it when missing.
        /// </summary>
        private XElement GetCrossBranchUnitsExecutedAppSetting(VersionedDocumentType docType = VersionedDocumentType.WebConfig)
        {
            var targetWebConfigDoc = this.Documents.FirstOrDefault(d => d.Document != null && d.DocumentType == docType).
                                          ThrowIfNull("Can't find web config to migrate");
            var uniqueIdEx =
                targetWebConfigDoc.Document.XPathSelectElements("/configuration/appSettings/add")
                                           .Where(x => (x.Attribute("key") ?? new XAttribute("", "")).Value == Constants.CrossBranchUnitsExecutedKey)
                                           .FirstOrDefault();
            if (uniqueIdEx == null)
            {
                var appSettingsNode =
                    targetWebConfigDoc.Document.XPathSelectElements("/configuration/appSettings").FirstOrDefault();
                if (appSettingsNode == null)
                {
                    // The message names the gateway or the admin web.config depending on docType.
                    throw new Exception(string.Format("Missing /configuration/appSettings/ in {0} web.config file", 
                        docType == VersionedDocumentType.WebConfig ? "HIE Gateway" : "HIE Administration"));
                }
                uniqueIdEx = new XElement("add");
                uniqueIdEx.Add(new XAttribute("key", Constants.CrossBranchUnitsExecutedKey));

                appSettingsNode.Add(uniqueIdEx);
                // A newly created key is saved at once to that document's path without a value
                // attribute; the caller sets the value in memory.
                targetWebConfigDoc.Document.Save(targetWebConfigDoc.Path);
            }
            return uniqueIdEx;
        }
        
    }
}
