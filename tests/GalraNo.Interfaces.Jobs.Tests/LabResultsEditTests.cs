using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Interfaces.LabResultsEntry.Contracts;
using Xunit;

namespace GalraNo.Interfaces.Jobs.Tests
{
    /// <summary>155: results entered and edited on a lab order, as EditResults saves them (panel, results, commit), on the local database.</summary>
    public class LabResultsEditTests
    {
        private const string Dsn = "Interface58UD2";
        private const string Enterprise = "T0295";
        private const string Practice = "0295";
        private const int LabId = 9295;
        private static readonly Guid OrderId = new Guid("29500000-0000-0000-0000-000000000001");
        private static readonly Guid PersonId = new Guid("29500000-0000-0000-0000-000000000002");
        private static readonly Guid ProviderId = new Guid("29500000-0000-0000-0000-000000000003");

        private sealed class User : ILoggedOnUser
        {
            public string UserID { get { return "1"; } }
            public string EnterpriseID { get { return Enterprise; } }
            public string PracticeID { get { return Practice; } }
        }

        private static DatabaseClient Open()
        {
            return new DatabaseClient(InstanceMgr.ProcessInstance, Dsn, "testuser", "<password>");
        }

        /// <summary>One patient with one lab order by one provider, no results yet; Globals on that database.</summary>
        private static Order Ready()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Interfaces.Jobs.Tests"));
            using (DatabaseClient db = Open())
            {
                db.ExecuteNonQuery("DELETE FROM lab_results_obx WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM lab_results_obr_p WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM lab_results_obr2_p WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM lab_results_p WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM lab_nor WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId.ToString()));
                db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", ProviderId));
                db.ExecuteNonQuery("DELETE FROM external_system WHERE external_system_id = @id", new SmartParam("@id", LabId));

                db.ExecuteNonQuery("INSERT INTO external_system (external_system_id, external_system_name, external_type) VALUES (@id, 'Edit Lab', 'lab')",
                    new SmartParam("@id", LabId));
                db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, middle_name, delete_ind) VALUES (@id, 'Ed', 'Orderer', '', 'N')",
                    new SmartParam("@id", ProviderId));
                db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, middle_name, ssn, date_of_birth, home_phone, sex) " +
                    "VALUES (@id, @e, @p, 29501, 'Resulted', 'Rita', 'Q', '123456789', '19800102', '5551234567', 'F')",
                    new SmartParam("@id", PersonId.ToString()), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                db.ExecuteNonQuery("INSERT INTO lab_nor (order_num, enterprise_id, practice_id, ufo_num, lab_id, person_id, ordering_provider, enc_timestamp, " +
                    "test_desc, test_status, ngn_status, order_control, delete_ind, created_by, create_timestamp) " +
                    "VALUES (@order, @e, @p, 'UFO-295', @lab, @person, @provider, '2026-01-02 09:30:00', 'CBC', 'Pending', 'Ordered', 'NW', 'N', 1, '2026-01-02 09:00:00')",
                    new SmartParam("@order", OrderId), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@lab", LabId),
                    new SmartParam("@person", PersonId.ToString()), new SmartParam("@provider", ProviderId));
            }
            Globals.Instance.SetConnection(new User());
            Order order = new Order(OrderId, Enterprise, Practice);
            order.Select();
            return order;
        }

        private static void Save(LabPanel panel)
        {
            Globals.Instance.BeginTransaction();
            panel.SavePanel();
            panel.CommitPanel();
            Globals.Instance.Commit();
        }

        // A panel on the order gets a result, is saved and committed; the result is then changed and saved again:
        // the order's result row holds the new value and the order is marked assigned.
        [Fact]
        public void ResultsEnteredOnAnOrder_AreSavedAndEditedInPlace()
        {
            Order order = Ready();
            LabPanelManager panels = new LabPanelManager();
            panels.GetPanels(false, null, null, null);
            LabPanel panel = panels.AddPanel();
            panel.AssignOrder(order);
            panel.ReadResults();
            panel["TEST_DESC"] = "CBC";
            panel["BATTERY_ID"] = "CBC^Blood count";
            LabResult wbc = panel.AddResult();
            wbc["PROCEDURE"] = "WBC";
            wbc["RESULT"] = "6.1";
            wbc["UNITS"] = "10*3/uL";
            Save(panel);

            wbc["RESULT"] = "7.2";
            Save(panel);

            using (DatabaseClient db = Open())
            {
                NGValue count = db.ExecuteSmartValue("SELECT COUNT(*) FROM lab_results_obx WHERE unique_obr_num = @obr", new SmartParam("@obr", panel["OBR_NUM"]));
                Assert.Equal(1, count.GetInt32Safe());
                NGValue value = db.ExecuteSmartValue("SELECT observ_value FROM lab_results_obx WHERE unique_obr_num = @obr", new SmartParam("@obr", panel["OBR_NUM"]));
                Assert.Equal("7.2", value.GetString());
                NGValue status = db.ExecuteSmartValue("SELECT ngn_status FROM lab_nor WHERE order_num = @o", new SmartParam("@o", OrderId));
                Assert.Equal("Assigned", status.GetString());
            }
        }

        // A panel whose order has gone from lab_nor meanwhile is not committed: the order cannot be marked.
        [Fact]
        public void ResultsOfAnOrderNoLongerThere_AreNotCommitted()
        {
            Order order = Ready();
            LabPanelManager panels = new LabPanelManager();
            panels.GetPanels(false, null, null, null);
            LabPanel panel = panels.AddPanel();
            panel.AssignOrder(order);
            panel.ReadResults();
            panel["TEST_DESC"] = "CBC";
            panel.AddResult()["PROCEDURE"] = "WBC";
            panel.SavePanel();
            using (DatabaseClient db = Open())
                db.ExecuteNonQuery("DELETE FROM lab_nor WHERE order_num = @o", new SmartParam("@o", OrderId));

            ApplicationException e = Assert.Throws<ApplicationException>(() => panel.CommitPanel());
            Assert.Equal("200: Internal database update error.", e.Message);
            Assert.Null(Globals.Instance.Transaction);
        }
    }
}
