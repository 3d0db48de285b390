/*
 * Test-support database helpers that find fixed test providers, locations and persons by name, and
 * delete test patients, providers and document cross-references during cleanup. The five ID
 * properties load lazily into static Guid fields, so the first read queries the database and every
 * later read in the process returns the stored value. Each helper opens its own DatabaseClient
 * through CreateDBHelpersDatabaseClient and disposes it before returning, except
 * CleanupDocumentXref, which works on the client its caller passes in. Name-based removals first
 * select the matching rows, then delete by each row's Guid.
 */
using System;
using System.Linq;
using System.Text;
using GalraNo.Data;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using System.Threading;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.IREMUpgrade;
using GalraNo.Hie.Core;
using GalraNo.EMR.Lab.BLL;


namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Helper routines...
    /// </summary>
    public partial class DBHelpers
    {
        //--- Local Cacehd Values ---//
        internal static Guid providerId;
        /// <summary>
        /// These fields back the ID properties below; Guid.Empty marks a field as not yet loaded,
        /// and its property fills it on the first read.
        /// </summary>
        internal static Guid secondProviderId;
        internal static Guid workflowProviderId;
        internal static Guid locationId;
        internal static Guid alternateLocationId;
        //---------------------------//

        #region Properties

        /// <summary>
        /// Get the test's' provider's internal ID
        /// </summary>
        public static Guid ProviderId
        {
            get
            {
                // Only a read that finds the field still at Guid.Empty reaches the database; after
                // that, the stored value is returned without opening a client.
                if (providerId == Guid.Empty)
                {
                    using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
                    {
                        using (SmartDataTable tbl = new SmartDataTable("SELECT provider_id FROM provider_mstr WHERE last_name = @last_name and first_name = @first_name",
                                                                       databaseClient,
                                                                       new SmartParam("@last_name", "UnitTests"),
                                                                       new SmartParam("@first_name", "Interfaces")))
                        {
                            // Only row 0 is used, and the query has no ORDER BY, so if two
                            // providers share this name the database decides which row is first.
                            providerId = tbl[0]["provider_id"].GetSysGuid();
                        }
                    }
                }
                return providerId;
            }
        }

        /// <summary>
        /// Get the test's second provider's internal ID
        /// </summary>
        public static Guid SecondProviderId
        {
            get
            {
                // Same lazy pattern as ProviderId, but it matches the provider whose first name is
                // 'Interfaces2', so the two properties resolve to separate rows.
                if (secondProviderId == Guid.Empty)
                {
                    using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
                    {
                        using (SmartDataTable tbl = new SmartDataTable("SELECT provider_id FROM provider_mstr WHERE last_name = @last_name and first_name = @first_name",
                                                                       databaseClient,
                                                                       new SmartParam("@last_name", "UnitTests"),
                                                                       new SmartParam("@first_name", "Interfaces2")))
                        {
                            secondProviderId = tbl[0]["provider_id"].GetSysGuid();
                        }
                    }
                }
                return secondProviderId;
            }
        }

        /// <summary>
        /// Get the test's' workflow provider's internal ID
        /// </summary>
        internal static Guid WorkflowProviderId
        {
            get
            {
                // Looks up a different fixed provider, matched on the last name
                // 'WorkflowUnitTests' and the first name 'WorkflowTask', with the same load-once
                // rule.
                if (workflowProviderId == Guid.Empty)
                {
                    using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
                    {
                        using (SmartDataTable tbl = new SmartDataTable("SELECT provider_id FROM provider_mstr WHERE last_name = @last_name and first_name = @first_name",
                                                                       databaseClient,
                                                                       new SmartParam("@last_name", "WorkflowUnitTests"),
                                                                       new SmartParam("@first_name", "WorkflowTask")))
                        {
                            workflowProviderId = tbl[0]["provider_id"].GetSysGuid();
                        }
                    }
                }
                return workflowProviderId;
            }
        }

        /// <summary>
        /// Get the test's' location's location_id - that is, the auto-generated guid.  (This is kind of like 'LocationAPI.current_location' but not exactly)
        /// </summary>
        internal static Guid LocationId
        {
            get
            {
                if (locationId == Guid.Empty)
                {
                    using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
                    {
                        // The location name is a literal in the SQL text, so no SmartParam is
                        // passed; the first matching row's location_id is stored.
                        using (SmartDataTable tbl = new SmartDataTable("SELECT location_id FROM location_mstr WHERE location_name = 'Main Office'",
                                                                       databaseClient))
                        {
                            locationId = tbl[0]["location_id"].GetSysGuid();
                        }
                    }
                }
                return locationId;
            }
        }

        /// <summary>
        /// Get the test's' alternate location's location_id
        /// </summary>
        internal static Guid AlternateLocationId
        {
            get
            {
                if (alternateLocationId == Guid.Empty)
                {
                    using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
                    {
                        // Same lookup as LocationId, but it matches the second fixed location
                        // name, so tests can tell the two locations apart by Guid.
                        using (SmartDataTable tbl = new SmartDataTable("SELECT location_id FROM location_mstr WHERE location_name = 'Watertown Medical Center'",
                                                                       databaseClient))
                        {
                            alternateLocationId = tbl[0]["location_id"].GetSysGuid();
                        }
                    }
                }
                return alternateLocationId;
            }
        }

        #endregion

        /// <summary>
        /// Get a person object given a name
        /// </summary>
        /// <param name="lastName">The last name</param>
        /// <param name="firstName">The first name</param>
        /// <param name="ai">Agent Info</param>
        /// <returns>A person object, or NULL if not found</returns>
        public static Person GetPerson(string lastName, string firstName, AgentInfo ai)
        {
            using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                using (SmartDataTable tbl = new SmartDataTable("SELECT * FROM person WHERE last_name = @last_name and first_name = @first_name",
                                                               databaseClient,
                                                               new SmartParam("@last_name", lastName),
                                                               new SmartParam("@first_name", firstName)))
                {
                    // No matching person returns null rather than reading row 0, which differs
                    // from the ID properties above, which index row 0 directly.
                    if (tbl.Count == 0)
                        return null;
                    // With several matches the first row wins. Its person_id and the same
                    // AgentInfo go to the Guid overload, which builds the returned Person.
                    return GetPerson(tbl[0]["person_id"].GetSysGuid(), ai);
                }
            }
        }

        /// <summary>
        /// Get the way many patients we have with the specfiied last name
        /// </summary>
        /// <param name="lastName">Their last name</param>
        /// <param name="ai">Agent Info</param>
        /// <returns>How many patients did we find with that name?</returns>
        public static int GetHowManyPatients(string lastName, AgentInfo ai)
        {
            using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // Matches on last name only, so every person row with that name is counted; for
                // example, three persons named 'Smith' give 3.
                using (SmartDataTable tbl = new SmartDataTable("SELECT * FROM person WHERE last_name = @last_name",
                                                               databaseClient,
                                                               new SmartParam("@last_name", lastName)))
                {
                    // The count is the number of rows the SELECT * brought back, not a COUNT(*)
                    // result.
                    return tbl.Count;
                }
            }
        }

        /// <summary>
        /// Remove a patient from the system.  This method is used in unit test clean up, it attempts to remove the 
        /// patient's all orders, and all demographec information etc.
        /// </summary>
        /// <param name="lastName">The last name of the patient</param>
        /// <returns>The number of patients that were deleted.</returns>
        public static int RemovePatient(string lastName)
        {
            int returnValue;
            using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                using (SmartDataTable tbl = new SmartDataTable("SELECT * FROM person WHERE last_name = @last_name",
                                               databaseClient,
                                               new SmartParam("@last_name", lastName)))
                {
                    // The return value is the number of persons matched by last name, taken before
                    // any deletion is attempted.
                    returnValue = tbl.Count;
                    for (int i = 0; i < returnValue; i++)
                    {
                        Guid personId = tbl[i]["person_id"].GetSysGuid();
                        try
                        {
                            // The patient's rows are removed on the shared client first, then
                            // orders are removed for the same personId.
                            RemovePatient(databaseClient, personId);
                            RemoveAllOrdersForPatient(personId);
                        }
                        catch (SmartDBException ex)
                        {
                            // A deadlock is recognised only by the text "deadlock" in the
                            // exception message. Any other SmartDBException is rethrown unchanged.
                            if (ex.Message.Contains("deadlock"))
                            {
                                // After a 500 ms pause the patient removal is retried once on the
                                // same client; if the retry also throws, that exception propagates
                                // and stops the loop.
                                Thread.Sleep(500);
                                RemovePatient(databaseClient, personId);
                            }
                            else
                                throw;
                        }
                    }
                }
            }
            return returnValue;
        }


        /// <summary>
        /// Remove a patient, who has no orders.  
        /// </summary>
        /// <param name="id">The patient's person id</param>
        public static void RemovePatient(Guid id)
        {
            // Opens a client only for this call and hands it to the client-taking overload; this
            // overload does not touch the patient's orders.
            using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                RemovePatient(databaseClient, id);
            }
        }
       
        
        /// <summary>
        /// Remove all provider objects with a matching name
        /// </summary>
        /// <param name="lastName">The last name</param>
        public static void RemoveProvider(string lastName, string firstName)
        {
            using (DatabaseClient databaseClient = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // Every provider with this exact last and first name is removed, so duplicates
                // left by earlier runs are cleared in one call.
                using (SmartDataTable tbl = new SmartDataTable("SELECT * FROM provider_mstr WHERE last_name = @lastName and first_name = @firstName",
                                                               databaseClient,
                                                               new SmartParam("@lastName", lastName),
                                                               new SmartParam("@firstName", firstName)))
                {
                    for (int i = 0; i < tbl.Count; i++)
                    {
                        // This local providerId hides the static cache field of the same name, so
                        // removing a provider here does not reset a value already cached by
                        // ProviderId.
                        Guid providerId = tbl[i]["provider_id"].GetSysGuid();
                        // The provider's rows are deleted from three tables in turn. In
                        // intrf_provider_mstr the provider's Guid is matched against
                        // internal_rec_id.
                        databaseClient.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @providerId",
                                                       new SmartParam("@providerId", providerId));
                        databaseClient.ExecuteNonQuery("DELETE FROM provider_practice_mstr WHERE provider_id = @providerId",
                                                       new SmartParam("@providerId", providerId));
                        databaseClient.ExecuteNonQuery("DELETE FROM intrf_provider_mstr WHERE internal_rec_id = @providerId",
                                                       new SmartParam("@providerId", providerId));
                    }
                }
            }
        }

        /// <summary>
        /// Sets external_system_oid on the external_system row with this ID. Used with
        /// GetOriginalOidFromExternalSystem, a test can save the current OID, change it, and write
        /// the saved value back.
        /// </summary>
        public static int UpdateExternalSystem(string externalSystemId, string oid)
        {
            using (DatabaseClient db = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // The parameter name must match the placeholder in the query text character for
                // character, including its spelling.
                var pExtSysId = new SmartParam("@exteralSystemId", externalSystemId);
                var pOid = new SmartParam("@oid", oid);

                const string query = @"Update External_System set external_system_oid = @oid where external_system_id = @exteralSystemId";

                // Returns ExecuteNonQuery's result for the update; if no row has this
                // external_system_id, nothing is changed.
                return db.ExecuteNonQuery(query, pExtSysId, pOid);
            }

        }

        public static string GetOriginalOidFromExternalSystem(string externalSystemId)
        {
            using (DatabaseClient db = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                var pExtSysId = new SmartParam("@exteralSystemId", externalSystemId);

                // Selects a single column, which is why the result is read by position below.
                const string oidquery = @"select external_system_oid from external_system where external_system_id = @exteralSystemId";

                using (var dt = new SmartDataTable(oidquery, db, pExtSysId))
                {
                    // Row 0, column 0 is the external_system_oid of the first matching row, read
                    // as a string.
                    return dt[0][0].GetString();
                }
            }
        }

        /// <summary>
        /// Uses the caller's client and leaves it open. Only cross-reference rows matching both the
        /// external system ID and the external record ID are deleted, so other records' rows for
        /// the same system stay.
        /// </summary>
        public static void CleanupDocumentXref(DatabaseClient db, string externalId, string externalSystemId)
        {
            db.ExecuteNonQuery(@"DELETE FROM intrf_doc_xref WHERE external_system_id = @ExtSysId AND external_rec_id = @ExtRecId", new SmartParam("@ExtSysId", externalSystemId), new SmartParam("@ExtRecId", externalId));
        }
    }
}
