/*
 * Looks up lab-order data by order, placer or filler number in the lab_nor table and the tables
 * joined to it. Every method follows the same pattern: trace entry, open a new DatabaseClient on
 * InstanceMgr.ProcessInstance, run one parameterized query through a SmartDataTable, read only the
 * first row, and trace exit from a finally block. No connection is kept between calls, and the
 * logger is the only shared state. Exceptions raised inside the query block are caught and logged.
 * A missing row and a failed query both yield the same default (an empty string, null or an empty
 * Provider), so a failure shows up only in the error log.
 */
using System;

namespace GalraNo.Interfaces.QueueManager.Database
{
    using Contracts.Database;
    using IREM;
    using Contracts.IREM;
    using LabResults;
    using GalraNo.Core;
    using GalraNo.Core.Logging;
    using GalraNo.Data;

    public class LabRepository : ILabRepository
    {
        #region Constructor

        /// <summary>
        /// Rejects a null logger up front so that every method can call Logger without checking it;
        /// the logger is the only dependency, because each query builds its own database client.
        /// </summary>
        public LabRepository(ICoreLogger logger)
        {
            if (logger == null)
                throw new ArgumentNullException("Logger");

            Logger = logger;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Set once by the constructor and never null afterwards; each method writes an entry
        /// trace, an exit trace and, on failure, an error through it.
        /// </summary>
        private ICoreLogger Logger { get; set; }

        #endregion

        #region Methods
  

        /// <summary>
        /// Returns the demographics of the patient joined to a lab_nor row whose order_num matches
        /// and whose delete_ind is not 'Y', or null when there is no such row or anything fails.
        /// The order number must be a GUID string, because it is converted with new Guid before the
        /// query runs. For example, "abc" makes the Guid constructor throw FormatException, which
        /// is caught and logged, and the method returns null.
        /// </summary>
        public Demographics GetPatientDemographicsForOrderNumber(string orderNumber)
        {
            Logger.Trace("LabRepository.GetPatientDemographicsForOrderNumber(" + orderNumber + ") called");
            try
            {

                const string sql = @"SELECT patient.person_id, patient.person_nbr, patient.last_name, patient.first_name, " +
                    @"patient.middle_name, patient.home_phone, patient.date_of_birth, patient.ssn " +
                    @" FROM lab_nor AS lab INNER JOIN person AS patient ON lab.person_id = patient.person_id " +
                    @" WHERE (lab.order_num = @orderNumber) AND (lab.delete_ind <> 'Y')";

                // The using blocks dispose the table and then the client on every path, including
                // the early return from inside them.
                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@orderNumber", new Guid(orderNumber))))
                    {
                        // Only the first row is read; with no ORDER BY, the database decides which
                        // matching row comes first.
                        if ((results != null) && (results.Count > 0))
                        {
                            var pat = new Demographics();
                            var row = results[0];
                            pat.PersonId = row["person_id"].GetString();
                            pat.PersonNumber = row["person_nbr"].GetString();
                            pat.LastName = row["last_name"].GetString();
                            pat.FirstName = row["first_name"].GetString();
                            pat.MiddleName = row["middle_name"].GetString();
                            // Writes through ContactInfo.Home, so a new Demographics must already
                            // have those nested objects; otherwise this throws, and the catch
                            // turns it into a null result.
                            pat.ContactInfo.Home.Number = row["home_phone"].GetString();
                            // The date of birth is kept as whatever string GetString yields for
                            // the column; no date parsing happens here.
                            pat.DOB = row["date_of_birth"].GetString();
                            pat.SSN = row["ssn"].GetString();
                            return pat;
                        }
                    }
                }

                // Reached when the query ran but matched no row.
                return null;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetPatientDemographicForOrderNumber(" + orderNumber + " threw exception: " + exception);
            }
            finally
            {
                // Runs after either return or after the catch, so the exit trace is written
                // whether the call found a patient, found none or failed.
                Logger.Trace("LabRepository.GetPatientDemographicsForOrderNumber(" + orderNumber + ") exited");
            }

            // Reached only after an exception was caught and logged; the caller gets the same null
            // as for a miss.
            return null;
        }

        /// <summary>
        /// Maps a placer order number, held in the ufo_num column of lab_nor, to the person_id of
        /// that order; returns an empty string when no row matches or the query fails.
        /// </summary>
        public string GetPersonIdForLabPlacerNumber(string placerOrderNumber)
        {
            Logger.Trace("LabRepository.GetPersonIdForLabPlacerNumber called");
            try
            {

                // The placer number is bound as a plain string, without the GUID conversion used
                // in the demographics lookup.
                const string sql = @"SELECT person_id FROM lab_nor WHERE ufo_num = @placerOrderNum";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@placerOrderNum", placerOrderNumber)))
                    {
                        if ((results != null) && (results.Count > 0))
                        {
                            return results[0]["person_id"].GetString();
                        }
                    }
                }

                return String.Empty;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetPersonIdForLabPlacerNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetPersonIdForLabPlacerNumber exited");
            }

            // The same empty string as a miss, so a database error is visible only in the log.
            return String.Empty;
        }

        /// <summary>
        /// Returns the enc_id of the lab_nor row with the given order_num, or an empty string for
        /// no match or an error. Here the order number is bound as a string rather than converted
        /// to a Guid.
        /// </summary>
        public string GetEncounterIdForLabOrderNumber(string orderNumber)
        {
            Logger.Trace("LabRepository.GetEncounterIdForLabOrderNumber called");
            try
            {

                const string sql = @"SELECT enc_id FROM lab_nor WHERE order_num = @orderNumber";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@orderNumber", orderNumber)))
                    {
                        if ((results != null) && (results.Count > 0))
                        {
                            return results[0]["enc_id"].GetString();
                        }
                    }
                }

                return String.Empty;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetEncounterIdForLabOrderNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetEncounterIdForLabOrderNumber exited");
            }

            return String.Empty;
        }

        /// <summary>
        /// Resolves a filler order number through intrf_order_xref, where external_rec_id holds the
        /// filler number and internal_rec_id the lab order_num, then returns that order's
        /// person_id. For example, a cross-reference row with external_rec_id F1 and
        /// internal_rec_id O1 leads to the lab_nor row whose order_num is O1. A missing
        /// cross-reference or order gives an empty string.
        /// </summary>
        public string GetPersonIdForLabFillerNumber(string fillerOrderNumber)
        {
            Logger.Trace("LabRepository.GetPersonIdForLabFillerNumber called");
            try
            {

                const string sql = @"SELECT l.person_id FROM lab_nor AS l INNER JOIN intrf_order_xref AS x ON x.internal_rec_id = l.order_num where x.external_rec_id = @fillerOrderNum";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@fillerOrderNum", fillerOrderNumber)))
                    {
                        if ((results != null) && (results.Count > 0))
                        {
                            return results[0]["person_id"].GetString();
                        }
                    }
                }

                return String.Empty;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetPersonIdForLabFillerNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetPersonIdForLabFillerNumber exited");
            }

            return String.Empty;
        }

        /// <summary>
        /// Returns the ordering provider of a lab order, found by joining provider_mstr.provider_id
        /// to lab_nor.ordering_provider. On every failure path (an empty order number, no matching
        /// row or an exception) it returns a new empty Provider instead of null, so callers must
        /// test its fields, not the reference.
        /// </summary>
        public Provider GetProviderForLabOrderNumber(string orderNumber)
        {
            Logger.Trace("LabRepository.GetProviderForLabOrderNumber called");
            try
            {
                // An empty string skips the query entirely; null is not equal to String.Empty and
                // still goes on to the query.
                if (orderNumber == String.Empty) return new Provider();


                // p.* fetches every provider column, but only the id and the three name fields
                // below are copied.
                const string sql = @"SELECT p.* FROM provider_mstr as p INNER JOIN lab_nor AS l ON p.provider_id = l.ordering_provider where l.order_num = @orderNumber";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@orderNumber", orderNumber)))
                    {
                        if ((results != null) && (results.Count > 0))
                        {
                            return new Provider
                            {
                                ProviderId = results[0]["provider_id"].GetString(),
                                FirstName =results[0]["first_name"].GetString(),
                                LastName =results[0]["last_name"].GetString(),
                                MiddleName =results[0]["middle_name"].GetString()
                            };
                        }
                    }
                }

                return new Provider();
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetProviderForLabOrderNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetProviderForLabOrderNumber exited");
            }

            return new Provider();
        }

        /// <summary>
        /// Returns the test_location value stored on the lab_nor row for an order number, or an
        /// empty string for an empty input, no match or an error. The value is returned as stored
        /// and is not looked up in any other table here.
        /// </summary>
        public string GetLocationIdForLabOrderNumber(string orderNumber)
        {
            Logger.Trace("LabRepository.GetLocationIdForLabOrderNumber called");
            try
            {
                // Empty input short-circuits without opening a database client.
                if (orderNumber == String.Empty) return string.Empty;


                const string sql = @"SELECT test_location FROM lab_nor where order_num = @orderNumber";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@orderNumber", orderNumber)))
                    {
                        if ((results != null) && (results.Count > 0))
                        {

                            return results[0]["test_location"].GetString();

                        }
                    }
                }

                return string.Empty;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetLocationIdForLabOrderNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetLocationIdForLabOrderNumber exited");
            }

            return string.Empty;
        }


        /// <summary>
        /// Translates a placer number (ufo_num) to the internal order_num;
        /// GetPlacerOrderNumberForLabOrderNumber does the reverse lookup on the same two columns.
        /// </summary>
        public string GetLabOrderNumberForPlacerOrderNumber(string placerOrderNum)
        {
            Logger.Trace("LabRepository.GetLabOrderNumberForPlacerOrderNumber called");
            try
            {

                const string sql = @"SELECT order_num FROM lab_nor WHERE ufo_num = @placerOrderNum";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@placerOrderNum", placerOrderNum)))
                    {
                        if ((results != null) && (results.Count > 0))
                        {
                            return results[0]["order_num"].GetString();
                        }
                    }
                }

                return String.Empty;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetLabOrderNumberForPlacerOrderNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetLabOrderNumberForPlacerOrderNumber exited");
            }

            return String.Empty;
        }


        /// <summary>
        /// Translates a filler number to order_num through the same intrf_order_xref join as
        /// GetPersonIdForLabFillerNumber, and returns an empty string when the cross-reference or
        /// the order is missing.
        /// </summary>
        public string GetLabOrderNumberForFillerOrderNumber(string fillerOrderNumber)
        {
            Logger.Trace("LabRepository.GetLabOrderNumberForFillerOrderNumber called");
            try
            {

                const string sql = @"SELECT l.order_num FROM lab_nor AS l INNER JOIN intrf_order_xref AS x ON x.internal_rec_id = l.order_num where x.external_rec_id = @fillerOrderNum";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@fillerOrderNum", fillerOrderNumber)))
                    {
                        // If several cross-reference rows share one external_rec_id, only the
                        // first row returned is used.
                        if ((results != null) && (results.Count > 0))
                        {
                            return results[0]["order_num"].GetString();
                        }
                    }
                }

                return String.Empty;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetLabOrderNumberForFillerOrderNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetLabOrderNumberForFillerOrderNumber exited");
            }

            return String.Empty;
        }
        /// <summary>
        /// Reverse of GetLabOrderNumberForPlacerOrderNumber: reads ufo_num for an order_num. An
        /// empty result can come from no matching row or from a failed query, and callers cannot
        /// tell these apart.
        /// </summary>
        public string GetPlacerOrderNumberForLabOrderNumber(string orderNumber)
        {
            Logger.Trace("LabRepository.GetPlacerOrderNumberForLabOrderNumber called");
            try
            {

                const string sql = @"SELECT ufo_num FROM lab_nor WHERE order_num = @orderNum";

                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable results = new SmartDataTable(sql, db, Concurrency.Enabled, new SmartParam("@orderNum", orderNumber)))
                    {
                        if ((results != null) && (results.Count > 0))
                        {
                            return results[0]["ufo_num"].GetString();
                        }
                    }
                }

                return String.Empty;
            }
            catch (Exception exception)
            {
                Logger.Error("LabRepository.GetPlacerOrderNumberForLabOrderNumber threw exception: " + exception);
            }
            finally
            {
                Logger.Trace("LabRepository.GetPlacerOrderNumberForLabOrderNumber exited");
            }

            return String.Empty;
        }

        #endregion
    }
}
