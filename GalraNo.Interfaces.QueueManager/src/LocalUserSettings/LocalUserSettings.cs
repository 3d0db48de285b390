/*
 * Keeps per-user settings for the main application and for several forms, loaded from and saved to
 * an XML file through UserSettingsFile. Load reads the file and hands the document to Deserialize,
 * which finds the userSettings element and lets each settings object read its own child element.
 * Save builds a fresh document from Serialize and writes it out. A shared instance is created
 * lazily under a lock, and the public constructor also allows separate instances. Every settings
 * object starts with built-in defaults, so sections missing from the file keep their defaults.
 */
using System.Windows.Forms;
using System.Xml;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.Interfaces.QueueManager.LocalUserSettings
{
    /// <summary>
    /// Implements ILocalUserSettings by holding one MainAppSettings and nine FormSetting objects
    /// that each serialize themselves; this class only routes XML nodes to them.
    /// </summary>
    public class LocalUserSettings : GalraNo.Interfaces.QueueManager.Contracts.LocalUserSettings.ILocalUserSettings
    {
        #region ILocalUserSettings Members

        /// <summary>
        /// Every access takes the padlock, even after creation, so concurrent first calls still
        /// create exactly one shared instance.
        /// </summary>
        public static LocalUserSettings Instance
        {
            get
            {
                lock (padlock)
                {
                    if (instance == null)
                    {
                        instance = new LocalUserSettings();
                    }

                    return instance;
                }
            }
        }

        /// <summary>
        /// If the file cannot be read, ReadXml returns null and Deserialize returns at once, so the
        /// current values stay unchanged.
        /// </summary>
        public void Load()
        {
            XmlDocument xmlDocument = UserSettingsFile.ReadXml();

            Deserialize(xmlDocument);
        }

        /// <summary>
        /// Writes a complete new document that contains every section. File errors are logged
        /// inside UserSettingsFile.Save and are not passed back here.
        /// </summary>
        public void Save()
        {
            XmlDocument xmlDocument = new XmlDocument();

            // The userSettings element becomes the document root, which is where
            // Deserialize(XmlDocument) looks for it.
            xmlDocument.AppendChild(Serialize(xmlDocument));

            UserSettingsFile.Save(xmlDocument);
        }

        /// <summary>
        /// The settings objects must not be null: Serialize and Deserialize call into them without
        /// checks, so assigning null here would make them throw.
        /// </summary>
        public MainAppSettings MainApp
        {
            get
            {
                return this.mainAppSettings;
            }
            set
            {
                this.mainAppSettings = value;
            }
        }

        /// <summary>
        /// Each FormSetting setter follows the same rule, and the replacement's XmlTag decides
        /// which element Deserialize looks up for it.
        /// </summary>
        public FormSetting OrphanSettings
        {
            get
            {
                return this.orphanSettings;
            }
            set
            {
                this.orphanSettings = value;
            }
        }
        
        public FormSetting MatchCategorySettings
        {
            get
            {
                return this.matchCategorySettings;
            }
            set
            {
                this.matchCategorySettings = value;
            }
        }

        public FormSetting MatchLocationSettings
        {
            get
            {
                return this.matchLocationSettings;
            }
            set
            {
                this.matchLocationSettings = value;
            }
        }

        public FormSetting MatchMedicationSettings
        {
            get
            {
                return this.matchMedicationSettings;
            }
            set
            {
                this.matchMedicationSettings = value;
            }
        }

        public FormSetting MatchProviderSettings
        {
            get
            {
                return this.matchProviderSettings;
            }
            set
            {
                this.matchProviderSettings = value;
            }
        }

        public FormSetting MatchAllergySettings
        {
            get
            {
                return this.matchAllergySettings;
            }
            set
            {
                this.matchAllergySettings = value;
            }
        }
        
        public FormSetting MatchLabOrderSettings
        {
            get
            {
                return this.matchLabOrderSettings;
            }
            set
            {
                this.matchLabOrderSettings = value;
            }
        }

        public FormSetting MatchLabTestSettings
        {
            get
            {
                return this.matchLabTestSettings;
            }
            set
            {
                this.matchLabTestSettings = value;
            }
        }

        public FormSetting AutoMatchOptionsSettings
        {
            get
            {
                return this.automatchOptionsSettings;
            }
            set
            {
                this.automatchOptionsSettings = value;
            }
        }

        #endregion ILocalUserSettings Members

        #region XmlSerializable Members

        /// <summary>
        /// A null document, as returned by a failed file read, is ignored. A document with no
        /// userSettings element is ignored too, so an unrelated or empty XML file leaves every
        /// setting unchanged.
        /// </summary>
        public void Deserialize(XmlDocument xmlDocument)
        {
            if (xmlDocument == null)
            {
                return;
            }

            // A bare name passed to the document's SelectSingleNode matches only a root element of
            // that name.
            XmlNode userSettingsNode = xmlDocument.SelectSingleNode(LocalUserSettings.UserSettingsXmlTag);
            if (userSettingsNode != null)
            {
                Deserialize(userSettingsNode);
            }
        }

        /// <summary>
        /// Each section is optional: a section missing from the node keeps its current value, so
        /// files that lack some sections still load.
        /// </summary>
        public void Deserialize(XmlNode userSettingsNode)
        {
            if (userSettingsNode == null)
            {
                return;
            }

            // MainAppSettings supplies its tag through a static member, while each FormSetting
            // reports its own tag through XmlTag.
            XmlNode mainAppSettingsNode = userSettingsNode.SelectSingleNode(MainAppSettings.MainAppSettingsXmlTag);
            if (mainAppSettingsNode != null)
            {
                mainAppSettings.Deserialize(mainAppSettingsNode);
            }

            // The lookup uses the tag of the object currently held; for example, orphanSettings is
            // read from a child element named orphanSettings.
            XmlNode orphanedSettingsNode = userSettingsNode.SelectSingleNode(orphanSettings.XmlTag);
            if (orphanedSettingsNode != null)
            {
                orphanSettings.Deserialize(orphanedSettingsNode);
            }

            XmlNode matchCategorySettingsNode = userSettingsNode.SelectSingleNode(matchCategorySettings.XmlTag);
            if (matchCategorySettingsNode != null)
            {
                matchCategorySettings.Deserialize(matchCategorySettingsNode);
            }

            XmlNode matchLocationSettingsNode = userSettingsNode.SelectSingleNode(matchLocationSettings.XmlTag);
            if (matchLocationSettingsNode != null)
            {
                matchLocationSettings.Deserialize(matchLocationSettingsNode);
            }

            XmlNode matchMedicationSettingsNode = userSettingsNode.SelectSingleNode(matchMedicationSettings.XmlTag);
            if (matchMedicationSettingsNode != null)
            {
                matchMedicationSettings.Deserialize(matchMedicationSettingsNode);
            }

            XmlNode matchProviderSettingsNode = userSettingsNode.SelectSingleNode(matchProviderSettings.XmlTag);
            if (matchProviderSettingsNode != null)
            {
                matchProviderSettings.Deserialize(matchProviderSettingsNode);
            }

            XmlNode matchAllergySettingsNode = userSettingsNode.SelectSingleNode(matchAllergySettings.XmlTag);
            if (matchAllergySettingsNode != null)
            {
                matchAllergySettings.Deserialize(matchAllergySettingsNode);
            }

            XmlNode matchLabOrderSettingsNode = userSettingsNode.SelectSingleNode(matchLabOrderSettings.XmlTag);
            if (matchLabOrderSettingsNode != null)
            {
                matchLabOrderSettings.Deserialize(matchLabOrderSettingsNode);
            }

            XmlNode matchLabTestSettingsNode = userSettingsNode.SelectSingleNode(matchLabTestSettings.XmlTag);
            if (matchLabTestSettingsNode != null)
            {
                matchLabTestSettings.Deserialize(matchLabTestSettingsNode);
            }


            // The field is named automatchOptionsSettings but its tag is autoMatchOptionsSettings;
            // XML names are case-sensitive, so only that exact spelling in the file matches.
            XmlNode autoMatchOptionsSettingsNode = userSettingsNode.SelectSingleNode(automatchOptionsSettings.XmlTag);
            if (autoMatchOptionsSettingsNode != null)
            {
                automatchOptionsSettings.Deserialize(autoMatchOptionsSettingsNode);
            }
        }

        /// <summary>
        /// Builds the userSettings element with one child per section in a fixed order.
        /// CreateElement does not attach the element, so the caller must append the result to
        /// xmlDoc.
        /// </summary>
        public XmlElement Serialize(XmlDocument xmlDoc)
        {
            XmlElement userSettingsNode = xmlDoc.CreateElement(LocalUserSettings.UserSettingsXmlTag);

            userSettingsNode.AppendChild(mainAppSettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(orphanSettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(matchCategorySettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(matchLocationSettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(matchMedicationSettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(matchProviderSettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(matchAllergySettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(matchLabOrderSettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(matchLabTestSettings.Serialize(xmlDoc));
            userSettingsNode.AppendChild(automatchOptionsSettings.Serialize(xmlDoc));

            return userSettingsNode;
        }

        #endregion XmlSerializable Members

        #region UserSettings data members

        /// <summary>
        /// Root element name. Serialize writes it and Deserialize(XmlDocument) looks for it, so a
        /// file loads only if both used the same value.
        /// </summary>
        public static string UserSettingsXmlTag = "userSettings";

        /// <summary>
        /// Created eagerly, so this section is never null before a load.
        /// </summary>
        private MainAppSettings mainAppSettings = new MainAppSettings();

        /// <summary>
        /// Each FormSetting is given its XML tag, a false flag and two numbers as defaults; these
        /// stay in effect whenever the file lacks that section.
        /// </summary>
        private FormSetting orphanSettings = new FormSetting("orphanSettings", false, 575, 474);
        private FormSetting matchCategorySettings = new FormSetting("matchCategorySettings", false, 336, 427);
        private FormSetting matchLocationSettings = new FormSetting("matchLocationSettings", false, 509, 443);
        private FormSetting matchMedicationSettings = new FormSetting("matchMedicationSettings", false, 472, 500);
        private FormSetting matchProviderSettings = new FormSetting("matchProviderSettings", false, 509, 443);
        private FormSetting matchAllergySettings = new FormSetting("matchAllergySettings", false, 336, 427);
        private FormSetting matchLabOrderSettings = new FormSetting("matchLabOrderSettings", false, 1059, 624);
        private FormSetting matchLabTestSettings = new FormSetting("matchLabTestSettings", false, 540, 360);
        private FormSetting automatchOptionsSettings = new FormSetting("autoMatchOptionsSettings", false, 566, 353);

        #endregion UserSettings data members

        #region singleton
        
        /// <summary>
        /// Lock object guarding the lazy creation in Instance.
        /// </summary>
        private static readonly object padlock = new object();
        /// <summary>
        /// Created on the first access to Instance, not when the type loads.
        /// </summary>
        private static LocalUserSettings instance = null;

        /// <summary>
        /// Public, so other code can create instances apart from the shared one; those instances do
        /// not share state with Instance.
        /// </summary>
        public LocalUserSettings() { }
        #endregion
    
    
    }
}
