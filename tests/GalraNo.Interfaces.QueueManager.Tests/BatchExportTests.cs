using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.ClinicalSummary;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Database;
using GalraNo.Interfaces.QueueManager.UI.BatchProcessing;
using Infragistics.Win.UltraWinGrid;
using Xunit;

namespace GalraNo.Interfaces.QueueManager.Tests
{
    /// <summary>
    /// A clinical summary (CCDA) batch export as the main window wires it: the batch is made of the chosen
    /// providers' patients, one intrf_queue row each for the export agent, and the batch grid lists it.
    /// </summary>
    public class BatchExportTests
    {
        private readonly Guid m_Provider = Guid.NewGuid();
        private readonly Guid m_OtherProvider = Guid.NewGuid();
        private readonly Guid m_SeenByProvider = Guid.NewGuid();
        private readonly Guid m_SeenByOther = Guid.NewGuid();

        public BatchExportTests()
        {
            using (var db = Database.Open())
            {
                Database.AddPractice(db);
                Database.Execute(db, "DELETE FROM intrf_queue WHERE practice_id = @p0", Database.PracticeId);
                Database.Execute(db, "DELETE FROM intrf_batch WHERE practice_id = @p0", Database.PracticeId);
                Database.Execute(db, "DELETE FROM patient_encounter WHERE practice_id = @p0", Database.PracticeId);
                Database.Execute(db, "DELETE FROM patient WHERE practice_id = @p0", Database.PracticeId);
                Database.Execute(db, "DELETE FROM person WHERE practice_id = @p0", Database.PracticeId);
                AddPatient(db, m_SeenByProvider, "Seen", "000000146001", m_Provider);
                AddPatient(db, m_SeenByOther, "Other", "000000146002", m_OtherProvider);
            }
        }

        private static void AddPatient(GalraNo.Data.DatabaseClient db, Guid personId, string lastName, string personNumber, Guid renderingProvider)
        {
            Database.Execute(db, "INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, date_of_birth) VALUES (@p0, @p1, @p2, @p3, @p4, 'Tank', '19700101')",
                personId.ToString(), Database.EnterpriseId, Database.PracticeId, personNumber, lastName);
            Database.Execute(db, "INSERT INTO patient (enterprise_id, practice_id, person_id) VALUES (@p0, @p1, @p2)", Database.EnterpriseId, Database.PracticeId, personId);
            Database.Execute(db, "INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_timestamp, rendering_provider_id) VALUES (@p0, @p1, @p2, @p3, CURRENT_TIMESTAMP, @p4)",
                Guid.NewGuid(), Database.EnterpriseId, Database.PracticeId, personId, renderingProvider.ToString());
        }

        /// <summary>What the user chose on the new clinical summary form.</summary>
        private class FormInput : IClinicalSummaryInput
        {
            public IClinicalSummaryInputResult Result;
            public IClinicalSummaryInputResult GetInput() { return Result; }
        }

        private class SignedInUser : IUser, IUserPermissions
        {
            public string UserId { get { return "91460"; } }
            public string PracticeId { get { return Database.PracticeId; } }
            public string PracticeName { get; set; }
            public string EnterpriseId { get { return Database.EnterpriseId; } }
            public string EnterpriseName { get { return Database.EnterpriseName; } }
            public IUserPermissions Permissions { get { return this; } }
            public ChangePracticeReturnStatus ChangePracticeReturnSuccess(string practiceId) { throw new NotSupportedException(); }
            public bool Add { get { return true; } }
            public bool Delete { get { return true; } }
            public bool View { get { return true; } }
            public bool Update { get { return true; } }
            public bool ViewOrphaned { get { return true; } }
            public bool BatchExport { get { return true; } }
            public bool AllowOrphan { get { return true; } }
        }

        [Fact]
        public void ClinicalSummary_QueuesTheChosenProvidersPatientsAndTheBatchGridListsTheBatch()
        {
            var repository = new BatchProcessingRepository(new LogWriterWrapper(Logger.DefaultLogTarget));
            var input = new FormInput
            {
                Result = new ClinicalSummaryInputResult
                {
                    EnterpriseId = Database.EnterpriseId,
                    PracticeId = Database.PracticeId,
                    UserId = "91460",
                    AgentName = "CCDA Batch Export",
                    BatchName = "Seen by the provider",
                    Reason = "transfer",
                    OnBehalfOfProviderId = string.Empty,
                    LocationsToExport = new List<Guid>(),
                    ProvidersToExport = new List<Guid> { m_Provider },
                    BatchNumberOfProviders = ProviderOptionTypeForBatch.Multiple,
                    EncounterRendering = true,
                    PatientsPCP = false
                }
            };

            CreateNewBatchResult result = new ClinicalSummaryBL(input, repository).CreateNewClinicalSummary();
            Assert.True(result.Status == CreateStatus.Created, result.Error);

            using (var db = Database.Open())
            using (var rows = new GalraNo.Data.SmartDataTable("SELECT person_id, agent_name, agent_type, type, state, parameters FROM intrf_queue WHERE batch_id = @p0", db,
                new GalraNo.Data.SmartParam("@p0", result.BatchId)))
            {
                DataRow row = Assert.Single(rows.Rows.Cast<DataRow>());
                Assert.Equal(m_SeenByProvider.ToString(), row["person_id"].ToString());
                Assert.Equal("CCDA Batch Export", row["agent_name"]);
                Assert.Equal(BatchProcessingConstants.BatchExportAgentType, row["agent_type"]);
                Assert.Equal("CCDA", row["type"]);
                Assert.Contains("<reason>transfer</reason>", row["parameters"].ToString());
            }

            List<string> listed = null;
            Exception error = null;
            var thread = new Thread(() =>
            {
                try
                {
                    using (new DialogCloser())
                    using (var form = new Form())
                    {
                        var control = new BatchQueueControl { Dock = DockStyle.Fill };
                        form.Controls.Add(control);
                        form.Show();
                        new RefreshBatchGridBL(new SignedInUser(), control, repository).RefreshBatches();
                        Application.DoEvents();
                        var grid = (UltraGrid)control.Controls.Find("batchGrid", true).Single();
                        listed = grid.Rows.Cast<UltraGridRow>().Select(r => r.Cells["batch_name"].Value + "/" + r.Cells["state"].Value + "/" + r.Cells["total_items_in_batch"].Value).ToList();
                    }
                }
                catch (Exception ex) { error = ex; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            Assert.True(thread.Join(60000), "the batch grid did not return");
            Assert.Null(error);
            Assert.Equal(new[] { "Seen by the provider/NEW/1" }, listed);
        }
    }
}
