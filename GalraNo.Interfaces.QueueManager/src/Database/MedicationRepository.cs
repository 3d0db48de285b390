/*
 * Looks up medications in the fdb_medication table by NDC id, and each call opens and disposes its
 * own DatabaseClient. GetMedicationFromNDCId maps the first matching row into a Medication, while
 * MedicationExistsInDatabase answers yes or no. Both log caught exceptions and return null or
 * false instead of throwing.
 */
using System;

using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;



using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;




namespace GalraNo.Interfaces.QueueManager.Database
{
    public class MedicationRepository : GalraNo.Interfaces.QueueManager.Contracts.Database.IMedicationRepository
    {
        public MedicationRepository(ICoreLogger logger)
        {
            // Rejecting a null logger lets both methods log without checks.
            if (logger == null)
            {
                throw new ArgumentNullException("ILogger");
            }
            this.logger = logger;
        }
        public Medication GetMedicationFromNDCId(string ndcId)
        {
            logger.Trace("MedicationRepository.GetMedicationFromNDCId(" + ndcId + ") called");
            try
            {
                // The id is bound as a parameter; only fixed text is concatenated.
                string sqlQuery = "select * from fdb_medication where ndc_id" + " = " + "@ndcId";
                using (DatabaseClient databaseClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (SmartDataTable sdt = new SmartDataTable(sqlQuery, databaseClient, Concurrency.Busy, new SmartParam("@ndcId", ndcId)))
                    {
                        // When several rows share the id, only the first is mapped.
                        if (sdt != null && sdt.Count > 0)
                        {
                            Medication medication = new Medication();

                            SmartRow row = sdt[0];
                            // brand_name becomes DrugName and dose becomes Quantity; no other
                            // columns are copied.
                            medication.DrugName = ((NGValue)row["brand_name"]).GetString();
                            medication.NdcID = ((NGValue)row["ndc_id"]).GetString();
                            medication.Quantity = ((NGValue)row["dose"]).GetString();

                            return medication;
                        }
                    }


                    return null;
                }

            }
            catch (Exception ex)
            {
                logger.Error("MedicationRepository.GetMedicationFromNDCID(" + ndcId + ") threw exception: " + ex);
                return null;
            }
            finally
            {
                logger.Trace("MedicationRepository.GetMedicationFromNDCId(" + ndcId + ") exited");
            }
        }

        public bool MedicationExistsInDatabase(string ndcId)
        {
            try
            {
                // Null or empty ids return false without touching the database.
                if (string.IsNullOrEmpty(ndcId)) { return false; }

                string sqlStatement = "SELECT ndc_id FROM fdb_medication WHERE ndc_id = @ndcId";

                using (DatabaseClient dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    decimal count = (decimal)dbClient.ExecuteScalar(sqlStatement, new SmartParam[] { new SmartParam("@ndcId", ndcId) });

                    return count > 0;
                }
            }
            catch (Exception e)
            {
                logger.Error("MedicationRepository.MedicationExistsInDatabase threw exception: " + e);
                return false;
            }
        }
        private ICoreLogger logger;
    }
}
