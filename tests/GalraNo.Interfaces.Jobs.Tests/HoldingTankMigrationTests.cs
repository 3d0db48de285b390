using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.HoldingTankMigrator;
using Xunit;

namespace GalraNo.Interfaces.Jobs.Tests
{
    /// <summary>126: a legacy holding-tank row moved into the interface queue, on the local database.</summary>
    public class HoldingTankMigrationTests
    {
        private const string Enterprise = "T0296";
        private static readonly Guid RowId = new Guid("29600000-0000-0000-0000-000000000001");
        private static readonly Guid PersonId = new Guid("29600000-0000-0000-0000-000000000002");

        private static DatabaseClient Open()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Interfaces.Jobs.Tests"));
            return new DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>");
        }

        /// <summary>The holding tank, its backup and the queue without this test's rows; one document row when asked.</summary>
        private static void Ready(bool withRow)
        {
            Ready(withRow, "WRD", new byte[] { 1, 2, 3 });
        }

        private static void Ready(bool withRow, string fileFormat, byte[] data)
        {
            using (DatabaseClient db = Open())
            {
                db.ExecuteNonQuery("DELETE FROM doc_holding_tank WHERE id = @id", new SmartParam("@id", RowId));
                db.ExecuteNonQuery("DELETE FROM doc_holding_tank_bk WHERE id = @id", new SmartParam("@id", RowId));
                db.ExecuteNonQuery("DELETE FROM intrf_queue WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                if (withRow)
                    db.ExecuteNonQuery("INSERT INTO doc_holding_tank (id, enterprise_id, practice_id, file_format, document_data, document_description, " +
                        "external_document_id, person_id, provider_id, location_id, encounter_date, last_name, first_name, dob, ssn, todo_subject, created_by, modified_by) " +
                        "VALUES (@id, @e, '0296', @format, @data, 'Discharge letter', 'DOC-296', @person, @person, @person, '2026-02-03 10:00:00', " +
                        "'Tankard', 'Tess', '19700203', '123456789', 'Review letter', 1, 1)",
                        new SmartParam("@id", RowId), new SmartParam("@e", Enterprise), new SmartParam("@format", fileFormat), new SmartParam("@data", data),
                        new SmartParam("@person", PersonId));
            }
        }

        private static int Count(DatabaseClient db, string sql, object key)
        {
            return db.ExecuteSmartValue(sql, new SmartParam("@k", key)).GetInt32Safe();
        }

        // A document row leaves the holding tank for its backup and becomes a queued document message for the
        // document import agent, carrying the patient and the document.
        [Fact]
        public void DocumentRow_MovesToTheQueue_AndItsBackup()
        {
            Ready(true);
            using (DatabaseClient db = Open())
            {
                new DocumentHTMigrator(db).MigratorRow(RowId);

                Assert.Equal(0, Count(db, "SELECT COUNT(*) FROM doc_holding_tank WHERE id = @k", RowId));
                Assert.Equal(1, Count(db, "SELECT COUNT(*) FROM doc_holding_tank_bk WHERE id = @k AND last_name = 'Tankard'", RowId));
                SmartDataTable queue = new SmartDataTable("SELECT agent_name, type, state, last_name, internal_msg FROM intrf_queue WHERE enterprise_id = @k", db, true,
                    new SmartParam("@k", Enterprise));
                Assert.Equal(1, queue.Count);
                Assert.Equal(StaticAgentNames.DocumentFileImport.ToString(), queue[0]["agent_name"].GetString());
                Assert.Equal("HOLDINGTANK", queue[0]["state"].GetString());
                Assert.Equal("Tankard", queue[0]["last_name"].GetString());
                GalraNo.Core.Xml.EZDom message = new GalraNo.Core.Xml.EZDom();
                message.LoadXml(queue[0]["internal_msg"].GetString());
                Assert.Equal(Purpose.NewDocument.ToString(), message.GetNodeValue("/iREM/header/purpose"));
                Assert.Equal("DOC", message.GetNodeValue("/iREM/encounters/encounter/documents/document/contentType"));
                Assert.Equal(Convert.ToBase64String(new byte[] { 1, 2, 3 }), message.GetNodeValue("/iREM/encounters/encounter/documents/document/content"));
                Assert.Equal("Review letter", message.GetNodeValue("/iREM/workflow/taskSubject"));
            }
        }

        // A medication row (its XML stored as bytes) becomes a queued medication message for the medication import
        // agent, the drug read from the stored XML.
        [Fact]
        public void MedicationRow_MovesToTheQueue_WithItsDrug()
        {
            Ready(true, "MED", System.Text.Encoding.ASCII.GetBytes(
                "<Medication><GiveCode>00093-4155</GiveCode><GiveName>Amoxicillin 500 mg</GiveName><Quantity>30</Quantity></Medication>"));
            using (DatabaseClient db = Open())
            {
                new MedicationHTMigrator(db).MigratorRow(RowId);

                Assert.Equal(0, Count(db, "SELECT COUNT(*) FROM doc_holding_tank WHERE id = @k", RowId));
                SmartDataTable queue = new SmartDataTable("SELECT agent_name, agent_type, internal_msg FROM intrf_queue WHERE enterprise_id = @k", db, true,
                    new SmartParam("@k", Enterprise));
                Assert.Equal(1, queue.Count);
                Assert.Equal("Medication File Import Agent", queue[0]["agent_type"].GetString());
                GalraNo.Core.Xml.EZDom message = new GalraNo.Core.Xml.EZDom();
                message.LoadXml(queue[0]["internal_msg"].GetString());
                Assert.Equal(Purpose.HoldingTankMigratorMedication.ToString(), message.GetNodeValue("/iREM/header/purpose"));
                Assert.Equal("Amoxicillin 500 mg", message.GetNodeValue("/iREM/encounters/encounter/medications/medication/drugName"));
                Assert.Equal("00093-4155", message.GetNodeValue("/iREM/encounters/encounter/medications/medication/ndcID"));
                Assert.Equal("30", message.GetNodeValue("/iREM/encounters/encounter/medications/medication/quantity"));
            }
        }

        // An id the holding tank does not hold is refused before anything is queued.
        [Fact]
        public void UnknownRow_IsRefused_AndNothingIsQueued()
        {
            Ready(false);
            using (DatabaseClient db = Open())
            {
                Exception e = Assert.Throws<Exception>(() => new DocumentHTMigrator(db).MigratorRow(RowId));
                Assert.Equal("Record doesn't exist in doc_holding_tank.", e.Message);
                Assert.Equal(0, Count(db, "SELECT COUNT(*) FROM intrf_queue WHERE enterprise_id = @k", Enterprise));
            }
        }
    }
}
