using GalraNo.Data;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.NextMD.Data
{
    /// <summary>The practice management system's resources (table nx_epm_resource) as the appointment screens look them up.</summary>
    public class EPMResourcesData
    {
        /// <summary>The resources of the EMR practice of a portal practice.</summary>
        public EPMResources[] FetchEMPResourcesByNxPractice(string nxPracticeId)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, nxPracticeId);
                if (practices.Count == 0)
                    return new EPMResources[0];
                return new NGWebArrayList<EPMResources>(cdb, "SELECT * FROM nx_epm_resource WHERE practice_id = @practice_id AND delete_ind = 'N' ORDER BY name",
                    new SmartParam("@practice_id", practices[0].PracticeId)).ToArray();
            }
        }

        /// <summary>The resources of a provider.</summary>
        public EPMResources[] FetchEPMResourcesByProvider(string providerId)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                return new NGWebArrayList<EPMResources>(cdb, "SELECT * FROM nx_epm_resource WHERE provider_id = @provider_id AND delete_ind = 'N' ORDER BY name",
                    new SmartParam("@provider_id", providerId ?? string.Empty)).ToArray();
            }
        }
    }

    /// <summary>The practice management system's events (table nx_epm_event).</summary>
    public class EPMEventsData
    {
        public EPMEvents[] FetchByPracticeId(string practiceId)
        {
            using (ClientDatabaseConnection cdb = new ClientDatabaseConnection())
            {
                return new NGWebArrayList<EPMEvents>(cdb, "SELECT * FROM nx_epm_event WHERE practice_id = @practice_id AND delete_ind = 'N' ORDER BY name",
                    new SmartParam("@practice_id", practiceId ?? string.Empty)).ToArray();
            }
        }
    }

    /// <summary>The EMR location of a portal location (table nx_location, column location_id).</summary>
    public class LocationData
    {
        public string FetchEMRLocationId(ClientDatabaseConnection cdb, string nxLocationId)
        {
            SmartValue value = cdb.ExecuteSmartValue("SELECT location_id FROM nx_location WHERE row_id = @row_id", new SmartParam("@row_id", nxLocationId ?? string.Empty));
            return value.IsNull ? string.Empty : value.Value.ToString();
        }
    }
}
