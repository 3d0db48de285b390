using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Interfaces.LabResultsEntry.Contracts;
using Xunit;

namespace GalraNo.Immunization.Tests
{
    /// <summary>155: the lab results entry screens (WinForms: run under xvfb-run), on the local database.</summary>
    [Collection("Immunization database")]
    public class LabResultsEntryTests
    {
        private const string Enterprise = "T0155";
        private const string Practice = "0155";
        private const int LabId = 9155;
        private static readonly Guid OrderId = new Guid("15500000-0000-0000-0000-000000000001");
        private static readonly Guid PersonId = new Guid("15500000-0000-0000-0000-000000000002");
        private static readonly Guid ProviderId = new Guid("15500000-0000-0000-0000-000000000003");

        private sealed class User : ILoggedOnUser
        {
            public string UserID { get { return "1"; } }
            public string EnterpriseID { get { return Enterprise; } }
            public string PracticeID { get { return Practice; } }
        }

        /// <summary>One patient with one lab order (CBC from Test Lab) by one provider; Globals on that database.</summary>
        private static void Ready()
        {
            if (InstanceMgr.ProcessInstance == null)
                InstanceMgr.InitializeProcessInstance(new InstanceMgr("GalraNo.Immunization.Tests"));
            using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance, LocalDatabase.Dsn, LocalDatabase.User, LocalDatabase.Password))
            {
                db.ExecuteNonQuery("DELETE FROM lab_nor WHERE enterprise_id = @e", new SmartParam("@e", Enterprise));
                db.ExecuteNonQuery("DELETE FROM person WHERE person_id = @id", new SmartParam("@id", PersonId.ToString()));
                db.ExecuteNonQuery("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", ProviderId));
                db.ExecuteNonQuery("DELETE FROM external_system WHERE external_system_id = @id", new SmartParam("@id", LabId));

                db.ExecuteNonQuery("INSERT INTO external_system (external_system_id, external_system_name, external_type) VALUES (@id, 'Test Lab', 'lab')",
                    new SmartParam("@id", LabId));
                db.ExecuteNonQuery("INSERT INTO provider_mstr (provider_id, first_name, last_name, middle_name, delete_ind) VALUES (@id, 'Paula', 'Orderer', '', 'N')",
                    new SmartParam("@id", ProviderId));
                db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name, middle_name, ssn, date_of_birth, home_phone, sex) " +
                    "VALUES (@id, @e, @p, 15501, 'Labtest', 'Lena', 'Q', '123456789', '19800102', '5551234567', 'F')",
                    new SmartParam("@id", PersonId.ToString()), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice));
                db.ExecuteNonQuery("INSERT INTO lab_nor (order_num, enterprise_id, practice_id, ufo_num, lab_id, person_id, ordering_provider, enc_timestamp, " +
                    "test_desc, test_status, ngn_status, order_control, delete_ind, created_by, create_timestamp) " +
                    "VALUES (@order, @e, @p, 'UFO-155', @lab, @person, @provider, '2026-01-02 09:30:00', 'CBC', 'Pending', 'Ordered', 'NW', 'N', 1, '2026-01-02 09:00:00')",
                    new SmartParam("@order", OrderId), new SmartParam("@e", Enterprise), new SmartParam("@p", Practice), new SmartParam("@lab", LabId),
                    new SmartParam("@person", PersonId.ToString()), new SmartParam("@provider", ProviderId));
            }
            Globals.Instance.SetConnection(new User());
        }

        private static T Field<T>(object form, string name)
        {
            return (T)form.GetType().GetField(name, BindingFlags.Instance | BindingFlags.NonPublic).GetValue(form);
        }

        private static void Call(object form, string name, params object[] args)
        {
            try
            {
                form.GetType().GetMethod(name, BindingFlags.Instance | BindingFlags.NonPublic).Invoke(form, args);
            }
            catch (TargetInvocationException e)
            {
                System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(e.InnerException).Throw();
            }
        }

        /// <summary>
        /// Runs the action; a message box it opens is closed after a moment (so a test fails, not hangs).
        /// Returns the captions of the boxes closed.
        /// </summary>
        private static List<string> AnsweringDialogs(Form owner, Action action)
        {
            List<string> texts = new List<string>();
            using (Timer timer = new Timer { Interval = 500 })
            {
                timer.Tick += delegate
                {
                    foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    {
                        if (f == owner)
                            continue;
                        texts.Add(f.Text);
                        f.Close();
                    }
                };
                timer.Start();
                action();
            }
            return texts;
        }

        // FindOrder opens laid out: every control has its place and size on the form, none covers another, and the
        // labels, buttons and the list's shown columns carry their texts.
        [Fact]
        public void FindOrder_Opens_WithItsControlsLaidOutAndNamed()
        {
            Ready();
            using (FindOrder form = new FindOrder())
            {
                form.Show();
                Assert.Equal("Find Order", form.Text);
                List<Control> controls = form.Controls.Cast<Control>().ToList();
                Assert.Equal(35, controls.Count);
                foreach (Control c in controls)
                {
                    Assert.True(c.Width > 0 && c.Height > 0 && form.ClientRectangle.Contains(c.Bounds), c.Name + " is not on the form: " + c.Bounds);
                    if (c is Label && c.Name != "lblLine1" || c is Button)
                        Assert.False(string.IsNullOrEmpty(c.Text), c.Name + " has no text");
                    foreach (Control other in controls)
                        Assert.True(c == other || !c.Bounds.IntersectsWith(other.Bounds), c.Name + " covers " + other.Name);
                }
                foreach (ColumnHeader column in Field<ListView>(form, "lvOrders").Columns)
                    Assert.False(column.Width > 0 && string.IsNullOrEmpty(column.Text), "a shown column has no text");
                Assert.Equal("Order #", Field<ListView>(form, "lvOrders").Columns[0].Text);
            }
        }

        // The search by the patient's last name lists the order; OK hands it back with its patient and provider.
        [Fact]
        public void FindOrder_ByPatientName_ReturnsTheOrder()
        {
            Ready();
            using (FindOrder form = new FindOrder())
            {
                form.Show();
                Field<TextBox>(form, "tbPatLName").Text = "Labtest";
                Assert.Empty(AnsweringDialogs(form, () => Call(form, "btnFind_Click", form, EventArgs.Empty)));

                ListView orders = Field<ListView>(form, "lvOrders");
                Assert.Equal(1, orders.Items.Count);
                Assert.Equal("UFO-155", orders.Items[0].Text);
                Assert.Equal("Test Lab", orders.Items[0].SubItems[1].Text);

                Call(form, "btnOK_Click", form, EventArgs.Empty);

                Assert.Equal(DialogResult.OK, form.DialogResult);
                Order order = form.SelectedOrder;
                Assert.Equal(OrderId.ToString(), order["ORDER_ID"]);
                Assert.Equal("UFO-155", order["UFO_NUM"]);
                Assert.Equal("CBC", order["TEST_DESC"]);
                Assert.Equal(LabId.ToString(), order["LAB_ID"]);
                Assert.Equal("Labtest", order.OrderPatient["LAST_NAME"]);
                Assert.Equal("123456789", order.OrderPatient["SSN"]);
                Assert.Equal("Orderer", order.OrderProvider["LAST_NAME"]);
            }
        }

        [Fact]
        public void FindOrder_NoMatchingOrder_SaysSoAndOffersNone()
        {
            Ready();
            using (FindOrder form = new FindOrder())
            {
                form.Show();
                Field<TextBox>(form, "tbPatLName").Text = "Nobody";
                List<string> said = AnsweringDialogs(form, () => Call(form, "btnFind_Click", form, EventArgs.Empty));

                Assert.Equal(new[] { Globals.MessageTitle }, said);
                Assert.Empty(Field<ListView>(form, "lvOrders").Items);
                Call(form, "btnOK_Click", form, EventArgs.Empty);
                Assert.NotEqual(DialogResult.OK, form.DialogResult);
                Assert.Null(form.SelectedOrder);
            }
        }
    }
}
