using System;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Interfaces.LabResultsEntry.Contracts;
using Xunit;

namespace GalraNo.Interfaces.Jobs.Tests
{
    /// <summary>
    /// 155: two orders get results saved (final on one, preliminary on the other), which marks
    /// each with its test status and as assigned; Find Order with the statuses picked from its drop-downs lists
    /// the order of that status only.
    /// </summary>
    public class FindOrderStatusTests
    {
        private const string Dsn = "Interface58UD2";
        private const string Enterprise = "T0614";
        private const string Practice = "0614";
        private const int LabId = 9614;
        private static readonly Guid[] Orders = { new Guid("61400000-0000-0000-0000-000000000001"), new Guid("61400000-0000-0000-0000-000000000002") };
        private static readonly Guid PersonId = new Guid("61400000-0000-0000-0000-000000000003");
        private static readonly Guid ProviderId = new Guid("61400000-0000-0000-0000-000000000004");

        private sealed class User : ILoggedOnUser
        {
            public string UserID { get { return "1"; } }
            public string EnterpriseID { get { return Enterprise; } }
            public string PracticeID { get { return Practice; } }
        }

        private static void Ready()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Interfaces.Jobs.Tests"));
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance, Dsn, "testuser", "<password>"))
            {
                foreach (string table in new[] { "lab_results_obx", "lab_results_obr_p", "lab_results_obr2_p", "lab_results_p", "lab_nor" })
                    db.ExecuteNonQuery("DELETE FROM " + table + " WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId.ToString()));
                db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", ProviderId));
                db.ExecuteNonQuery("DELETE FROM external_system WHERE external_system_id = @id", new SmartParam("@id", LabId));

                db.ExecuteNonQuery("INSERT INTO external_system (external_system_id, external_system_name, external_type) VALUES (@id, 'Status Lab', 'lab')",
                    new SmartParam("@id", LabId));
                db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, middle_name, delete_ind) VALUES (@id, 'Sam', 'Orderer', '', 'N')",
                    new SmartParam("@id", ProviderId));
                db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, middle_name, ssn, date_of_birth, home_phone, sex) " +
                    "VALUES (@id, @e, @p, 61401, 'Statused', 'Stella', 'Q', '123456789', '19800102', '5551234567', 'F')",
                    new SmartParam("@id", PersonId.ToString()), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                for (int i = 0; i < Orders.Length; i++)
                    db.ExecuteNonQuery("INSERT INTO lab_nor (order_num, enterprise_id, practice_id, ufo_num, lab_id, person_id, ordering_provider, enc_timestamp, " +
                        "test_desc, test_status, ngn_status, order_control, delete_ind, created_by, create_timestamp) " +
                        "VALUES (@order, @e, @p, @ufo, @lab, @person, @provider, '2026-01-02 09:30:00', 'CBC', 'Pending', 'Ordered', 'NW', 'N', 1, '2026-01-02 09:00:00')",
                        new SmartParam("@order", Orders[i]), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@ufo", "UFO-614-" + i),
                        new SmartParam("@lab", LabId), new SmartParam("@person", PersonId.ToString()), new SmartParam("@provider", ProviderId));
            }
            Globals.Instance.SetConnection(new User());
        }

        /// <summary>A panel with one result on the order, its result status set as EditResults sets it, saved and committed.</summary>
        private static void Result(Guid orderId, string resultStatus)
        {
            Order order = new Order(orderId, Enterprise, Practice);
            order.Select();
            LabPanelManager panels = new LabPanelManager();
            panels.GetPanels(false, null, null, null);
            LabPanel panel = panels.AddPanel();
            panel.AssignOrder(order);
            panel.ReadResults();
            panel["TEST_DESC"] = "CBC";
            panel["ORDER_RESULT_STAT"] = resultStatus;
            panel.AddResult()["PROCEDURE"] = "WBC";
            Globals.Instance.BeginTransaction();
            panel.SavePanel();
            panel.CommitPanel();
            Globals.Instance.Commit();
        }

        private static T Field<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        [Fact]
        public void FindOrderByPickedStatusesListsTheOrderOfThatStatus()
        {
            Ready();
            Result(Orders[0], "F");
            Result(Orders[1], "P");

            foreach (string[] pick in new[] { new[] { "Final", "UFO-614-0" }, new[] { "Preliminary", "UFO-614-1" } })
                using (FindOrder form = new FindOrder())
                {
                    form.Show();
                    ComboBox test = Field<ComboBox>(form, "cbTestStatus"), order = Field<ComboBox>(form, "cbOrderStatus");
                    test.SelectedIndex = test.Items.IndexOf(pick[0]);
                    order.SelectedIndex = order.Items.IndexOf("Assigned");
                    string said = null;
                    using (Timer timer = new Timer { Interval = 500 })
                    {
                        // A box the search opens (no order found) is closed, so the test fails rather than waits.
                        timer.Tick += delegate { foreach (Form f in Application.OpenForms) if (f != form) { said = f.Text; f.Close(); break; } };
                        timer.Start();
                        form.GetType().GetMethod("btnFind_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, new object[] { form, EventArgs.Empty });
                    }

                    ListView found = Field<ListView>(form, "lvOrders");
                    Assert.Null(said);
                    Assert.Equal(1, found.Items.Count);
                    Assert.Equal(pick[1], found.Items[0].Text);
                }
        }
    }
}
