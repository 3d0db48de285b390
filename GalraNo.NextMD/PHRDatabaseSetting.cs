using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>
    /// The database settings that PHR generation needs: the portal's external id (table external_id,
    /// under which the patients' PHR ids are kept) and the interface engine's subscription to locked
    /// encounters (table rosetta_event_subscription), which starts a partial PHR.
    /// </summary>
    public class PHRDatabaseSetting : ZENDAVODataLayerBase
    {
        /// <summary>The portal's row in external_id.</summary>
        public const string PortalExternalSystem = "GaldaRel";

        private const string LockedEncounterEvent = "ENCOUNTER_LOCKED";
        private const string PhrSubscriber = "PARTIAL_PHR";

        public PHRDatabaseSetting(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        public bool DoesExternalIDTableExist()
        {
            using (ClientDatabaseConnection cdb = Connect())
                return cdb.DoesTableExist("external_id");
        }

        public bool ExternalIDExists()
        {
            using (ClientDatabaseConnection cdb = Connect())
                return cdb.ExecuteScalar("SELECT COUNT(*) FROM external_id WHERE external_system = @external_system",
                    new SmartParam("@external_system", PortalExternalSystem)) > 0;
        }

        /// <summary>Adds the portal's external id.</summary>
        public void RunDBScript()
        {
            using (ClientDatabaseConnection cdb = Connect())
                cdb.ExecuteNonQuery("INSERT INTO external_id (external_id, external_system) VALUES (@external_id, @external_system)",
                    new SmartParam("@external_id", Guid.NewGuid().ToString().ToUpper()), new SmartParam("@external_system", PortalExternalSystem));
        }

        public static bool SubscribeForLockedEncounterEvent(ClientDatabaseConnection cdb, ref string errMsg)
        {
            try
            {
                if (cdb.ExecuteScalar("SELECT COUNT(*) FROM rosetta_event_subscription WHERE event_name = @event_name AND subscriber = @subscriber",
                    new SmartParam("@event_name", LockedEncounterEvent), new SmartParam("@subscriber", PhrSubscriber)) == 0)
                    cdb.ExecuteNonQuery("INSERT INTO rosetta_event_subscription (event_name, subscriber) VALUES (@event_name, @subscriber)",
                        new SmartParam("@event_name", LockedEncounterEvent), new SmartParam("@subscriber", PhrSubscriber));
                return true;
            }
            catch (Exception ex)
            {
                errMsg = UtilityFunctions.RecursiveExceptionMessage(ex);
                return false;
            }
        }

        public static bool UnsubscribeFromLockedEncounterEvent(ClientDatabaseConnection cdb, ref string errMsg)
        {
            try
            {
                cdb.ExecuteNonQuery("DELETE FROM rosetta_event_subscription WHERE event_name = @event_name AND subscriber = @subscriber",
                    new SmartParam("@event_name", LockedEncounterEvent), new SmartParam("@subscriber", PhrSubscriber));
                return true;
            }
            catch (Exception ex)
            {
                errMsg = UtilityFunctions.RecursiveExceptionMessage(ex);
                return false;
            }
        }

        /// <summary>
        /// The check of locked encounters reads the subscription table itself; the schema files (db/)
        /// make what it needs, so there is no procedure to create here.
        /// </summary>
        public static bool CreateCheckEncounterStProc(ClientDatabaseConnection cdb, ref string errMsg)
        {
            return cdb.DoesTableExist("rosetta_event_subscription");
        }
    }
}
