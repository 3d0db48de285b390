using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel
{
    /// <summary>A portal object as a parent (an enterprise of a practice, a practice of its locations) is known.</summary>
    public interface INGWebObject
    {
        string Id { get; }

        string Name { get; }
    }
}

namespace GalraNo.GaldaRel.Practice
{
    /// <summary>An interface of the integration engine to an external system (a PHR the practice sends to).</summary>
    [Serializable]
    public class RosettaInterfaces : GalraNo.GaldaRel.Core.NGWebRowObject
    {
        public RosettaInterfaces() { }

        public RosettaInterfaces(System.Data.IDataReader reader) : base(reader) { }

        public string ExternalSystemName { get; set; }
    }

    // The practice screens: what a practice and a location belong to (not sent), the external systems the
    // practice can send its PHR documents to, and the one it does.
    public partial class GaldaRelPractice
    {
        [XmlIgnore]
        public INGWebObject Parent { get; set; }

        [XmlIgnore]
        public List<RosettaInterfaces> RosettaInterfaces { get; set; }

        public RosettaInterfaces PHRRosettaInterface { get; set; }

        // The texts the practice screen edits on the practice (its disclaimers and welcome message).
        public string AppointmentsDisclaimer { get; set; }
        public string CommunicationsDisclaimer { get; set; }
        public string MedicationRenewalDisclaimer { get; set; }
        public string WelcomeMessage { get; set; }
    }

    public partial class GaldaRelLocation
    {
        [XmlIgnore]
        public GaldaRelPractice Parent { get; set; }
    }

    // The portal features a practice starts with are the default rows of the features table (no practice);
    // they give the features and their order (column order_id).
    public partial class GaldaRelPracticeWebSettingsCollection
    {
        private const string SQL_DEFAULTS = "SELECT row_id, delete_ind, description AS name, practice_id, enabled, order_id FROM brilelix_practice_web_settings WHERE practice_id IS NULL AND delete_ind = 'N'";

        private static List<GaldaRelPracticeWebSetting> Defaults()
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
                return new NGWebArrayList<GaldaRelPracticeWebSetting>(cdb, SQL_DEFAULTS);
        }

        private static GaldaRelPracticeWebSetting NewSetting(GaldaRelPracticeWebSetting template)
        {
            return new GaldaRelPracticeWebSetting { Id = Guid.NewGuid().ToString(), Name = template.Name, Enabled = template.Enabled, OrderID = template.OrderID, IsDirty = true };
        }

        /// <summary>Puts the default features in the list.</summary>
        public void LoadDefaults()
        {
            foreach (GaldaRelPracticeWebSetting template in Defaults())
                Add(NewSetting(template));
        }

        /// <summary>Adds the default features the list lacks; true where one was added.</summary>
        public bool LoadMissingDefaults()
        {
            bool added = false;
            foreach (GaldaRelPracticeWebSetting template in Defaults())
            {
                if (this.Any(s => string.Equals(s.Name, template.Name, StringComparison.OrdinalIgnoreCase)))
                    continue;
                Add(NewSetting(template));
                added = true;
            }
            return added;
        }

        /// <summary>Gives each feature the default order of its name.</summary>
        public void LoadDefaultModuleOrder()
        {
            List<GaldaRelPracticeWebSetting> defaults = Defaults();
            foreach (GaldaRelPracticeWebSetting setting in this)
            {
                GaldaRelPracticeWebSetting template = defaults.FirstOrDefault(d => string.Equals(d.Name, setting.Name, StringComparison.OrdinalIgnoreCase));
                if (template != null)
                {
                    setting.OrderID = template.OrderID;
                    setting.IsDirty = true;
                }
            }
        }

        public void SortByOrder()
        {
            Sort((a, b) => a.OrderID.CompareTo(b.OrderID));
        }
    }
}
