/*
 * Reads and writes records in a practice-management database: allergy details, patient
 * demographics, location and provider names, person numbers, encounter existence, and the
 * cross-reference between an external system's patient id and an internal person id. Every method
 * opens its own DatabaseClient on InstanceMgr.ProcessInstance inside a using block, passes caller
 * values as SmartParam parameters, and reads at most the first row of any result. Database
 * failures inside the methods are caught, logged through the injected logger and replaced by a
 * fallback value. Except for the null from FillAllergyFromIDandType, that fallback is the same as
 * the not-found result. The only required call order is inside InsertOrUpdatePatientXRef, which
 * tries an update and inserts only when no row was changed.
 */
using System;
using System.Data;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Database
{
    /// <summary>
    ///     Database implementation for the Physician Portal.
    /// </summary>
    public class NGDatabaseRepository : INGDatabaseRepository
    {
        /// <summary>
        /// The logger handler.
        /// </summary>
        private readonly ICoreLogger logger;

        /// <summary>
        /// Initializes a new instance of the <see cref="NGDatabaseRepository"/> class.
        /// </summary>
        /// <param name="ILogger">The logger handler.</param>
        public NGDatabaseRepository(ICoreLogger ILogger)
        {
            // A missing logger is rejected at construction, because every method logs through it
            // without checking for null.
            if (ILogger == null)
            {
                throw new ArgumentNullException("ILogger");
            }

            logger = ILogger;
        }

        /// <summary>
        /// Finds the descriptions associated with the allergy, and updates them appropriately.
        /// </summary>
        /// <param name="allergy">The allergy to updated.</param>
        /// <returns>An allergy with clean IDs and descriptions.</returns>
        public Allergy FillAllergyFromIDandType(Allergy allergy)
        {
            // Entry and exit traces bracket the work. The exit trace sits in finally, so it is
            // written on the normal path and on the exception path alike.
            logger.Trace("NGDatabaseRepository.FillAllergyFromIDandType called");
            try
            {
                // Set up the query string
                string queryString = "SELECT allergy.allergy_id, allergy.allergy_type_id, allergy_type.description, allergy.description AS allergy_description ";
                // Because of the inner join, an allergy whose type id has no row in
                // allergy_type_mstr yields no result, and the allergy is then returned unchanged.
                queryString += " FROM allergy_mstr AS allergy INNER JOIN";
                queryString += "  allergy_type_mstr AS allergy_type ";
                queryString += "  ON allergy.allergy_type_id = allergy_type.allergy_type_id ";
                queryString += "WHERE (allergy.allergy_id = @id) AND (allergy.allergy_type_id = @typeId)";

                // The client and the table are both disposed when the block ends, before the
                // allergy is returned.
                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                using (SmartDataTable sdt = new SmartDataTable(
                                                queryString,
                                                dbClient,
                                                Concurrency.Optimistic,
                                                new SmartParam("@id", allergy.Code),
                                                new SmartParam("@typeId", allergy.TypeId)))
                {
                    // Set up the return value from the allergy
                    if (sdt != null && sdt.Count > 0)
                    {
                        // Only the first match is used; if several rows match the id and type id,
                        // the rest are ignored.
                        SmartRow row = sdt[0];

                        // Set the portal allergy's information from the database's
                        allergy.Code = row["allergy_id"].GetString();
                        // Code and TypeId are overwritten with the values stored in the database,
                        // replacing the caller's text for the same ids.
                        allergy.TypeId = row["allergy_type_id"].GetString();
                        allergy.TypeDescription = row["description"].GetString();
                        allergy.Desc = row["allergy_description"].GetString();
                    }
                }

                // The same object that was passed in is returned, modified in place when a row was
                // found and untouched otherwise.
                return allergy;
            }
            catch (Exception ex)
            {
                logger.Error("NGDatabaseRepository.FillAllergyFromIDandType threw exception: " + ex);
                // Unlike the not-found case, null tells the caller that the lookup itself failed.
                return null;
            }
            finally
            {
                logger.Trace("NGDatabaseRepository.FillAllergyFromIDandType exited");
            }
        }

        /// <summary>
        /// Gets the patient's demographics.
        /// </summary>
        /// <param name="personId">The person ID.</param>
        /// <returns>The patient's demographics.</returns>
        public Demographics GetDemographicsForPersonId(string personId)
        {
            logger.Trace("NGDatabaseRepository.GetDemographicsForPersonId called.");

            // Set up the return value
            Demographics returnDemographics = new Demographics();

            // Only the empty string is short-circuited here: it returns the blank Demographics
            // created above without opening a connection.
            try
            {
                // Validate the arguments
                if (personId == string.Empty)
                {
                    // Return an empty demographics object if the person ID is empty
                    return returnDemographics;
                }
                else
                {
                    // SELECT * loads every person column, although only seven are copied below.
                    string queryString = "SELECT * FROM person where person_id = @personID";
                    using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                    using (SmartDataTable sdt = new SmartDataTable(
                                                    queryString,
                                                    client,
                                                    Concurrency.Optimistic,
                                                    new SmartParam("@personID", personId)))
                    {
                        // Exactly one row is required. Zero matches, or more than one, leave the
                        // demographics blank.
                        if (sdt != null && sdt.Count == 1)
                        {
                            returnDemographics.DOB = sdt[0]["date_of_birth"].GetString();
                            returnDemographics.FirstName = sdt[0]["first_name"].GetString();
                            returnDemographics.LastName = sdt[0]["last_name"].GetString();
                            returnDemographics.MiddleName = sdt[0]["middle_name"].GetString();
                            // PersonId is taken from the argument rather than from the row.
                            returnDemographics.PersonId = personId;
                            returnDemographics.PersonNumber = sdt[0]["person_nbr"].GetString();
                            returnDemographics.Sex = sdt[0]["sex"].GetString();
                            returnDemographics.SSN = sdt[0]["ssn"].GetString();
                        }
                    }
                }

                return returnDemographics;
            }
            catch (Exception exception)
            {
                logger.Error("NGDatabaseRepository.GetDemographicsForPersonId threw exception: " + exception);
                // A fresh blank object is returned, so fields filled in before the failure do not
                // reach the caller.
                return new Demographics();
            }
            finally
            {
                logger.Trace("NGDatabaseRepository.GetDemographicsForPersonId exited.");
            }
        }

        /// <summary>
        /// Gets the location name from id.
        /// </summary>
        /// <param name="id">The location id.</param>
        /// <returns>The location name.</returns>
        public string GetLocationNameFromId(string id)
        {
            // Unlike the allergy and demographics lookups, this method and the ones after it write
            // no trace entries, only errors.
            try
            {
                string queryString = "SELECT location_name FROM location_mstr WHERE location_id = @locationId";

                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                using (SmartDataTable dataTable = new SmartDataTable(
                                                    queryString,
                                                    dbClient,
                                                    Concurrency.Optimistic,
                                                    new SmartParam("@locationId", id)))
                {
                    // If several rows share the id, the first row's name is returned; with no row,
                    // the method falls through to the empty string below.
                    if (dataTable != null && dataTable.Count > 0)
                    {
                        return dataTable[0]["location_name"].GetString();
                    }
                }

                return string.Empty;
            }
            catch (Exception exception)
            {
                logger.Error("NGDatabaseRepository.GetLocationNameFromId threw exception: " + exception);
                // Failure and not found both yield the empty string.
                return string.Empty;
            }
        }

        /// <summary>
        /// Gets the name of the provider from the id.
        /// </summary>
        /// <param name="providerId">The id of the provider.</param>
        /// <param name="enterpriseId">The Enterprise id.</param>
        /// <param name="practiceId">The Practice id.</param>
        /// <returns>The provider's name.</returns>
        public string GetProviderNameFromId(string providerId, string enterpriseId, string practiceId)
        {
            string queryString;           
            try
            {
                // A provider qualifies only when it is linked to the given enterprise and practice
                // with attending_ind 'Y', and both the link row and the provider row have
                // delete_ind 'N'.
                queryString = @"SELECT provider_mstr.* 
                                FROM provider_practice_mstr INNER JOIN provider_mstr
                                 ON provider_practice_mstr.provider_id = provider_mstr.provider_id
                                WHERE provider_practice_mstr.enterprise_id = @enterpriseId AND
                                 provider_practice_mstr.practice_id = @practiceId AND
                                 provider_practice_mstr.attending_ind = 'Y' AND
                                 provider_practice_mstr.delete_ind = 'N' AND
                                 provider_mstr.delete_ind = 'N' AND
                                 provider_mstr.provider_id = @providerId";

                System.Collections.Generic.List<SmartParam> smartParams = new System.Collections.Generic.List<SmartParam>();
                smartParams.Add(new SmartParam("@enterpriseId", enterpriseId));
                smartParams.Add(new SmartParam("@practiceId", practiceId));
                smartParams.Add(new SmartParam("@providerId", providerId));

                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                using (SmartDataTable sdt = new SmartDataTable(queryString, dbClient, Concurrency.Optimistic, smartParams.ToArray()))
                {
                    if (sdt != null && sdt.Count > 0)
                    {
                        // The name comes from provider_mstr's description column;
                        // provider_practice_mstr is used only to filter, since only provider_mstr
                        // columns are selected.
                        return sdt[0]["description"].GetString();
                    }
                }

                return string.Empty;
            }
            catch (Exception exception)
            {
                logger.Error("NGDatabaseRepository.GetLocationNameFromId threw exception: " + exception);
                // As with locations, failure and no match both give the empty string.
                return string.Empty;
            }
        }

        /// <summary>
        /// Gets the person number for person id.
        /// </summary>
        /// <param name="personId">The person id.</param>
        /// <returns>The person number.</returns>
        public string GetPersonNumberForPersonId(string personId)
        {
            try
            {
                // An id that does not parse as a Guid returns the empty string without any query.
                if (IsValidGuid(personId))
                {
                    string queryString = "SELECT person_nbr FROM person WHERE person_id = @personId";

                    using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                    using (SmartDataTable sdt = new SmartDataTable(
                                                    queryString,
                                                    dbClient,
                                                    Concurrency.Optimistic,
                                                    new SmartParam("@personId", personId)))
                    {
                        if (sdt != null && sdt.Count > 0)
                        {
                            // The first row's person number is returned; no row falls through to
                            // the empty string.
                            return sdt[0]["person_nbr"].GetString();
                        }
                    }
                }

                return string.Empty;
            }
            catch (Exception exception)
            {
                this.logger.Error("NGDatabaseRepository.GetPersonNumberForPersonId threw exception: " + exception);
                // A failed query also gives the empty string, the same as an unknown or malformed
                // id.
                return string.Empty;
            }
        }

        /// <summary>
        /// Checks if an encounter exists.
        /// </summary>
        /// <param name="encounterId">The encounter ID.</param>
        /// <returns>True if it exists.</returns>
        public bool EncounterExists(string encounterId)
        {
            try
            {
                // A null or empty id answers false without opening a connection.
                if (string.IsNullOrEmpty(encounterId))
                {
                    return false;
                }

                bool encounterFound = false;
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The count comes back through ExecuteScalar as a decimal, and any count above
                    // zero means the encounter exists.
                    decimal result = client.ExecuteScalar(
                        "SELECT COUNT(*) FROM patient_encounter where enc_id = @encounterID",
                        new SmartParam("@encounterID", encounterId));
                    encounterFound = result > 0;
                }

                return encounterFound;
            }
            catch (Exception exception)
            {
                this.logger.Error("NGDatabaseRepository.EncounterExists threw exception: " + exception);
                // A database failure reads as "does not exist".
                return false;
            }
        }

        /// <summary>
        /// Inserts or update the patient's xref record.
        /// </summary>
        /// <param name="userId">The user ID.</param>
        /// <param name="personId">The person ID.</param>
        /// <param name="externalPersonId">The external person ID.</param>
        /// <param name="externalSystemId">The external system ID.</param>
        public void InsertOrUpdatePatientXRef(string userId, string personId, string externalPersonId, string externalSystemId)
        {
            // A result of 0 means no xref row matches this external id and system id, so a new row
            // is inserted. A positive count means the existing rows were repointed, and nothing is
            // inserted.
            int result = this.UpdatePatientXRef(userId, personId, externalPersonId, externalSystemId);
            // UpdatePatientXRef returns -1 when it throws, so a failed update does not lead to
            // an insert attempt.
            if (result == 0)
            {
                this.InsertPatientXRef(userId, personId, externalPersonId, externalSystemId);
            }
        }

        /// <summary>
        /// Rejects null and empty first. Any other text is tried with the Guid constructor, which
        /// accepts its usual forms, such as 32 hex digits with or without hyphens or braces.
        /// </summary>
        private static bool IsValidGuid(string guidString)
        {
            if (guidString == null)
            {
                 return false;
            }

            if (guidString == string.Empty)
            {
                return false;
            }

            try
            {
                var guid = new Guid(guidString);
                return true;
            }
            catch
            {
                // Any exception from the constructor, including a format error, counts as invalid.
                return false;
            }
        }

        /// <summary>
        /// Returns the number of rows changed, or -1 on any failure after logging it.
        /// </summary>
        private int UpdatePatientXRef(string userId, string personId, string externalPersonId, string externalSystemId)
        {
            this.logger.Trace("NGDatabaseRepository.UpdatePatientXRef called");
            try
            {
                // Rows are found by external_id and external_system_id. On every matching row,
                // person_id, modified_by and modify_timestamp are overwritten, so several matches
                // are all repointed to the same person.
                string insertString = "UPDATE person_external_xref ";
                insertString += " SET person_id = @personId,";
                insertString += " modified_by = @userId,";
                insertString += " modify_timestamp = @timeNow";
                insertString += " WHERE (external_id = @externalPersonId) AND (external_system_id = @externalSystemId)";

                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    // The timestamp is DateTime.Now, the local clock of this process, not a time
                    // taken from the database.
                    int rowsUpdated = dbClient.ExecuteNonQuery(
                        insertString,
                        new SmartParam("@personId", personId),
                        new SmartParam("@userId", userId),
                        new SmartParam("@timeNow", DateTime.Now),
                        new SmartParam("@externalPersonId", externalPersonId),
                        new SmartParam("@externalSystemId", externalSystemId));

                    // This count drives the insert decision in InsertOrUpdatePatientXRef.
                    return rowsUpdated;
                }
            }
            catch (Exception exception)
            {
                this.logger.Error("NGDatabaseRepository.UpdatePatientXRef threw exception: " + exception);
                // Returning -1 keeps a failure distinct from 0, which would trigger an insert.
                return -1;
            }
            finally
            {
                this.logger.Trace("NGDatabaseRepository.UpdatePatientXRef exited.");
            }
        }

        private void InsertPatientXRef(string userId, string personId, string externalPersonId, string externalSystemId)
        {
            this.logger.Trace("NGDatabaseRepository.InsertPatientXRef called");
            try
            {
                string insertString = "INSERT INTO person_external_xref (person_id, external_id, external_system_id, ";
                insertString += "created_by, modified_by, create_timestamp, modify_timestamp)";
                // The user and time for the created and modified columns go into separate
                // parameters. The two DateTime.Now calls run one after the other, so the two
                // timestamps can differ slightly.
                insertString += " VALUES (@personId, @externalPersonId, @externalSystemId, @userId1, @userId2, @timeNow1, ";
                insertString += "@timeNow2)";

                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    dbClient.ExecuteNonQuery(
                        insertString,
                        new SmartParam("@personId", personId),
                        new SmartParam("@externalPersonId", externalPersonId),
                        new SmartParam("@externalSystemId", externalSystemId),
                        new SmartParam("@userId1", userId),
                        new SmartParam("@userId2", userId),
                        new SmartParam("@timeNow1", DateTime.Now),
                        new SmartParam("@timeNow2", DateTime.Now));
                }
            }
            catch (Exception exception)
            {
                // The failure is only logged; the caller gets no result, and
                // InsertOrUpdatePatientXRef returns normally.
                this.logger.Error("NGDatabaseRepository.InsertPatientXRef threw exception: " + exception);
            }
            finally
            {
                this.logger.Trace("NGDatabaseRepository.InsertPatientXRef exited");
            }
        }
    }
}
