/*
 * Holds per-user form settings, with one FormSetting for each match form and for the orphan form
 * plus MainApp settings, and converts them to and from XML. Deserialize accepts either a whole
 * XmlDocument or just the settings node. Serialize builds an XmlElement inside the given document,
 * while Load and Save take no arguments.
 */
using GalraNo.Interfaces.QueueManager.LocalUserSettings;
using System.Xml;

namespace GalraNo.Interfaces.QueueManager.Contracts.LocalUserSettings
{
    public interface ILocalUserSettings
    {
        FormSetting AutoMatchOptionsSettings { get; set; }
        void Deserialize(XmlDocument xmlDocument);
        void Deserialize(XmlNode userSettingsNode);
        void Load();
        MainAppSettings MainApp { get; set; }
        FormSetting MatchAllergySettings { get; set; }
        FormSetting MatchCategorySettings { get; set; }
        FormSetting MatchLabOrderSettings { get; set; }
        FormSetting MatchLabTestSettings { get; set; }
        FormSetting MatchLocationSettings { get; set; }
        FormSetting MatchMedicationSettings { get; set; }
        FormSetting MatchProviderSettings { get; set; }
        FormSetting OrphanSettings { get; set; }
        void Save();
        XmlElement Serialize(XmlDocument xmlDoc);
    }
}
