using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;

namespace GalraNo.Interfaces.QueueManager.Database
{
    /// <summary>
    /// Batches of intrf_queue rows for an export agent (table intrf_batch; a row belongs to the batch whose id
    /// it carries in batch_id), the patients a batch is made for, and the provider and location lists of the
    /// batch forms. The agents offered are those of the Rosetta configuration file with the agent type asked for.
    /// </summary>
    public class BatchProcessingRepository : IBatchProcessingRepository
    {
        private readonly ICoreLogger logger;

        public BatchProcessingRepository(ICoreLogger logger)
        {
            if (logger == null) throw new ArgumentNullException("Logger");
            this.logger = logger;
        }

        public List<string> GetAllQualityReportingAgentNames()
        {
            return GetAgentNames(BatchProcessingConstants.QRDAAgentType);
        }

        public List<string> GetAllBatchExportAgentNames()
        {
            return GetAgentNames(BatchProcessingConstants.BatchExportAgentType);
        }

        private List<string> GetAgentNames(string agentType)
        {
            var config = new ConfigManager();
            if (!config.LoadConfig())
            {
                logger.Error("BatchProcessingRepository: the Rosetta configuration file could not be read; no agents of type " + agentType);
                return new List<string>();
            }
            return config.Agents.Where(a => a.AgentType == agentType).Select(a => a.Name).OrderBy(n => n).ToList();
        }

        /// <summary>
        /// The patients of the enterprise and practice; where locations are chosen, those with an encounter at one
        /// of them; where providers are chosen (Single: the on-behalf-of provider, Multiple: those checked, All:
        /// no restriction), those with an encounter rendered by one (Encounter Rendering) or whose primary care
        /// provider is one (Patients PCP).
        /// </summary>
        public List<Patient> GetAllPatientsForEnterpriseAndPractice(IClinicalSummaryInputResult input)
        {
            var parameters = new List<SmartParam> { new SmartParam("@enterpriseId", input.EnterpriseId), new SmartParam("@practiceId", input.PracticeId) };
            var sql = new StringBuilder(PatientSelect);
            sql.Append("WHERE pt.enterprise_id = @enterpriseId AND pt.practice_id = @practiceId ");

            if (input.LocationsToExport != null && input.LocationsToExport.Count > 0)
            {
                sql.Append("AND EXISTS (SELECT 1 FROM patient_encounter el WHERE el.person_id = pt.person_id AND el.practice_id = pt.practice_id AND el.location_id IN (");
                sql.Append(AddListParameters(parameters, "@location", input.LocationsToExport.Select(g => g.ToString())));
                sql.Append(")) ");
            }

            List<string> providers = null;
            if (input.BatchNumberOfProviders == ProviderOptionTypeForBatch.Single)
                providers = new List<string> { input.OnBehalfOfProviderId };
            else if (input.BatchNumberOfProviders == ProviderOptionTypeForBatch.Multiple && input.ProvidersToExport != null)
                providers = input.ProvidersToExport.Select(g => g.ToString()).ToList();

            if (providers != null && providers.Count > 0 && (input.EncounterRendering || input.PatientsPCP))
            {
                var conditions = new List<string>();
                if (input.EncounterRendering)
                    conditions.Add("EXISTS (SELECT 1 FROM patient_encounter er WHERE er.person_id = pt.person_id AND er.practice_id = pt.practice_id AND er.rendering_provider_id IN (" + AddListParameters(parameters, "@rendering", providers) + "))");
                if (input.PatientsPCP)
                    conditions.Add("CAST(pt.primarycare_prov_id AS varchar(36)) IN (" + AddListParameters(parameters, "@pcp", providers) + ")");
                sql.Append("AND (" + string.Join(" OR ", conditions) + ") ");
            }

            return ReadPatients(sql.ToString(), parameters.ToArray());
        }

        /// <summary>The patients of the enterprise and practice with at least one encounter.</summary>
        public List<Patient> GetAllPatientsForEnterpriseAndPracticeWithAtLeastOneEncounter(string enterpriseId, string practiceId, bool useHqmFiltering = false)
        {
            string sql = PatientSelect +
                "WHERE pt.enterprise_id = @enterpriseId AND pt.practice_id = @practiceId " +
                "AND EXISTS (SELECT 1 FROM patient_encounter e WHERE e.person_id = pt.person_id AND e.practice_id = pt.practice_id) ";
            return ReadPatients(sql, new SmartParam("@enterpriseId", enterpriseId), new SmartParam("@practiceId", practiceId));
        }

        private const string PatientSelect =
            "SELECT p.person_id, pt.enterprise_id, pt.practice_id, p.last_name, p.first_name, p.date_of_birth, p.ssn, p.home_phone, p.address_line_1 " +
            "FROM patient pt JOIN person p ON p.person_id = CAST(pt.person_id AS varchar(36)) ";

        private static string AddListParameters(List<SmartParam> parameters, string prefix, IEnumerable<string> values)
        {
            var names = new List<string>();
            foreach (var value in values)
            {
                string name = prefix + names.Count;
                parameters.Add(new SmartParam(name, value));
                names.Add(name);
            }
            return string.Join(", ", names);
        }

        private List<Patient> ReadPatients(string sql, params SmartParam[] parameters)
        {
            var patients = new List<Patient>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, Concurrency.NonTransactional, parameters))
            {
                foreach (DataRow row in table.Rows)
                {
                    patients.Add(new Patient
                    {
                        PersonId = Text(row["person_id"]),
                        EnterpriseId = Text(row["enterprise_id"]),
                        PracticeId = Text(row["practice_id"]),
                        LastName = Text(row["last_name"]),
                        FirstName = Text(row["first_name"]),
                        DateOfBirth = Text(row["date_of_birth"]),
                        SSN = Text(row["ssn"]),
                        HomePhone = Text(row["home_phone"]),
                        Address = Text(row["address_line_1"])
                    });
                }
            }
            return patients;
        }

        private static string Text(object value)
        {
            return value == null || value == DBNull.Value ? string.Empty : value.ToString().Trim();
        }

        public Guid CreateNewBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string batchParameters, string userId, string enterpriseId, string practiceId, string agentName, string agentType, string messageType, List<Patient> patients, List<string> agentParameters)
        {
            return CreateBatch(batchName, batchParameters, userId, enterpriseId, practiceId, agentName, agentType, messageType, patients, agentParameters);
        }

        /// <summary>A batch of one intrf_queue row per patient, each with the batch's parameters.</summary>
        public Guid CreateNewBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string parameters, string userId, string enterpriseId, string practiceId, string agentName, string agentType, string messageType, List<Patient> patients)
        {
            return CreateBatch(batchName, parameters, userId, enterpriseId, practiceId, agentName, agentType, messageType, patients, new List<string> { parameters });
        }

        /// <summary>
        /// Writes the batch (state NEW) and, in the same transaction, one intrf_queue row (state New, for the
        /// agent) per patient and per parameter string.
        /// </summary>
        private Guid CreateBatch(string batchName, string batchParameters, string userId, string enterpriseId, string practiceId, string agentName, string agentType, string messageType, List<Patient> patients, List<string> rowParameters)
        {
            Guid batchId = Guid.NewGuid();
            int parsedUser;
            object createdBy = int.TryParse(userId, out parsedUser) ? (object)parsedUser : DBNull.Value;

            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.BeginSmartTransaction();
                try
                {
                    client.ExecuteNonQuery(
                        "INSERT INTO intrf_batch (uniq_id, batch_name, batch_parameters, agent_name, batch_type, state, enterprise_id, practice_id, created_by) " +
                        "VALUES (@uniqId, @batchName, @batchParameters, @agentName, @batchType, @state, @enterpriseId, @practiceId, @createdBy)",
                        new SmartParam("@uniqId", batchId), new SmartParam("@batchName", batchName), new SmartParam("@batchParameters", batchParameters),
                        new SmartParam("@agentName", agentName), new SmartParam("@batchType", messageType),
                        new SmartParam("@state", QuaviNiatryState.State.NEW.ToString()), new SmartParam("@enterpriseId", enterpriseId),
                        new SmartParam("@practiceId", practiceId), new SmartParam("@createdBy", createdBy));

                    foreach (Patient patient in patients)
                    {
                        foreach (string rowParameter in rowParameters)
                        {
                            client.ExecuteNonQuery(
                                "INSERT INTO intrf_queue (queue_id, batch_id, enterprise_id, practice_id, person_id, last_name, first_name, date_of_birth, ssn, agent_name, agent_type, type, state, parameters, created_by, modified_by) " +
                                "VALUES (@queueId, @batchId, @enterpriseId, @practiceId, @personId, @lastName, @firstName, @dateOfBirth, @ssn, @agentName, @agentType, @type, @state, @parameters, @createdBy, @modifiedBy)",
                                new SmartParam("@queueId", Guid.NewGuid()), new SmartParam("@batchId", batchId),
                                new SmartParam("@enterpriseId", enterpriseId), new SmartParam("@practiceId", practiceId),
                                new SmartParam("@personId", new Guid(patient.PersonId)), new SmartParam("@lastName", patient.LastName),
                                new SmartParam("@firstName", patient.FirstName), new SmartParam("@dateOfBirth", patient.DateOfBirth),
                                new SmartParam("@ssn", patient.SSN), new SmartParam("@agentName", agentName), new SmartParam("@agentType", agentType),
                                new SmartParam("@type", messageType), new SmartParam("@state", QueueEntryState.State.New.ToString()),
                                new SmartParam("@parameters", rowParameter), new SmartParam("@createdBy", createdBy), new SmartParam("@modifiedBy", createdBy));
                        }
                    }
                    client.CommitSmartTransaction();
                }
                catch
                {
                    client.RollbackSmartTransaction();
                    throw;
                }
            }
            return batchId;
        }

        /// <summary>
        /// A quality-reporting batch whose rows each carry the measures that apply to their patient: which
        /// measures apply is the health quality measure (HQM) filtering of the engine, which no file here gives.
        /// </summary>
        public Guid CreateNewHQMBatchAndAddIntrfQueueRowsAndReturnId(string batchName, string parameters, string userId, string enterpriseId, string practiceId, string agentName, string qrdaAgentType, string toString, string fromDate, string toDate, IAgentParameterBuilder parameterbuilder, List<Patient> patients)
        {
            throw new NotSupportedException("The engine's health quality measure (HQM) filtering, which chooses each patient's measures, is not held here.");
        }

        public List<string> GetAllPracticesForEnterpriseId(string enterpriseId)
        {
            var practices = new List<string>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT practice_id FROM practice WHERE enterprise_id = @enterpriseId AND delete_ind = 'N' ORDER BY practice_id",
                client, Concurrency.NonTransactional, new SmartParam("@enterpriseId", enterpriseId)))
            {
                foreach (DataRow row in table.Rows)
                    practices.Add(Text(row["practice_id"]));
            }
            return practices;
        }

        public List<Provider> GetAllProviders()
        {
            var providers = new List<Provider>();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable("SELECT provider_id, first_name, last_name, middle_name FROM provider_mstr WHERE delete_ind = 'N' ORDER BY last_name, first_name",
                client, Concurrency.NonTransactional))
            {
                foreach (DataRow row in table.Rows)
                {
                    providers.Add(new Provider
                    {
                        ProviderId = Text(row["provider_id"]),
                        FirstName = Text(row["first_name"]),
                        LastName = Text(row["last_name"]),
                        MiddleName = Text(row["middle_name"])
                    });
                }
            }
            return providers;
        }

        /// <summary>The locations for the form's check list: columns "Location Name" and "Location Id".</summary>
        public DataSet GetAllLocations()
        {
            return GetDataSet("SELECT location_name AS \"Location Name\", location_id AS \"Location Id\" FROM location_mstr WHERE delete_ind = 'N' ORDER BY location_name");
        }

        /// <summary>The providers for the form's check list: columns "Provider Name" and "Provider Id".</summary>
        public DataSet GetProviders()
        {
            return GetDataSet("SELECT description AS \"Provider Name\", provider_id AS \"Provider Id\" FROM provider_mstr WHERE delete_ind = 'N' ORDER BY description");
        }

        private DataSet GetDataSet(string sql)
        {
            var dataSet = new DataSet();
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(sql, client, Concurrency.NonTransactional))
            {
                dataSet.Tables.Add(table.DataTable.Copy());
            }
            return dataSet;
        }

        public void SetBatchAsFinished(Guid batchId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                client.ExecuteNonQuery("UPDATE intrf_batch SET state = @state, modify_timestamp = CURRENT_TIMESTAMP WHERE uniq_id = @uniqId",
                    new SmartParam("@state", QuaviNiatryState.State.FINISHED.ToString()), new SmartParam("@uniqId", batchId));
            }
        }

        /// <summary>
        /// The batches of the enterprise and practice for the batch grid: uniq_id, batch_name, agent_name,
        /// batch_type, state, total_items_in_batch, success_count and failure_count from the batch's queue rows
        /// (Completed / Failed); the grid adds Pending.
        /// </summary>
        public SmartDataTable GetBatchQueueTable(string enterpriseId, string practiceId)
        {
            string sql =
                "SELECT b.uniq_id, b.batch_name, b.agent_name, b.batch_type, b.state, " +
                "COUNT(q.queue_id) AS total_items_in_batch, " +
                "SUM(CASE WHEN q.state = @completed THEN 1 ELSE 0 END) AS success_count, " +
                "SUM(CASE WHEN q.state = @failed THEN 1 ELSE 0 END) AS failure_count " +
                "FROM intrf_batch b LEFT OUTER JOIN intrf_queue q ON q.batch_id = b.uniq_id " +
                "WHERE b.enterprise_id = @enterpriseId AND b.practice_id = @practiceId " +
                "GROUP BY b.uniq_id, b.batch_name, b.agent_name, b.batch_type, b.state, b.create_timestamp " +
                "ORDER BY b.create_timestamp DESC";
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                return new SmartDataTable(sql, client, Concurrency.NonTransactional,
                    new SmartParam("@completed", QueueEntryState.State.Completed.ToString()),
                    new SmartParam("@failed", QueueEntryState.State.Failed.ToString()),
                    new SmartParam("@enterpriseId", enterpriseId), new SmartParam("@practiceId", practiceId));
            }
        }
    }
}
