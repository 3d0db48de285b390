using System;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Dialogs.ERx;
using GalraNo.EMR.Dialogs.Tests;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The unmatched refill requests dialog as the EHR opens it for the practice (all providers, as the practice's
    /// setting asks): a pharmacy's request that names no patient of the practice is listed with its drug and pharmacy.
    /// </summary>
    public class RefillRequestListTests
    {
        private static readonly Guid Provider = new Guid("20100000-0000-0000-0000-00000000e201");

        public RefillRequestListTests()
        {
            Database.Ready();
        }

        [Fact]
        public void ThePracticesUnmatchedRequestIsListedWithItsDrugAndPharmacy()
        {
            string request = Guid.NewGuid().ToString();
            Guid task = Guid.NewGuid();
            Database.Execute("DELETE FROM practice_misc WHERE practice_id = @p", new SmartParam("@p", Database.Practice));
            Database.Execute("INSERT INTO practice_misc (practice_id, unmatched_refill_provider_pref) VALUES (@p, 1)", new SmartParam("@p", Database.Practice));
            Database.Execute("DELETE FROM provider_practice_mstr WHERE provider_id = @id", new SmartParam("@id", Provider));
            Database.Execute("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", Provider));
            Database.Execute("INSERT INTO provider_mstr (provider_id, first_name, last_name, description, delete_ind) VALUES (@id, 'Rita', 'Refill', 'Refill, Rita MD', 'N')",
                new SmartParam("@id", Provider));
            Database.Execute("INSERT INTO provider_practice_mstr (provider_id, practice_id, attending_ind) VALUES (@id, @p, 'Y')",
                new SmartParam("@id", Provider), new SmartParam("@p", Database.Practice));
            Database.Execute("DELETE FROM erx_pharmacy_mstr WHERE ncpdp_id = '2010001'");
            Database.Execute("INSERT INTO erx_pharmacy_mstr (ncpdp_id, name, address_line_1, city, state, zip, phone) VALUES ('2010001', 'Corner Pharmacy', '1 Main St', 'Troy', 'NY', '12180', '5185550100')");
            Database.Execute("INSERT INTO user_todo_list (enterprise_id, practice_id, user_id, task_id, task_subj) VALUES (@e, @p, @u, @task, 'Refill request')",
                new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User), new SmartParam("@task", task));
            Database.Execute("INSERT INTO rx_refill_request (request_id, requesting_ncpdp_id, provider_id, workflow_task_id, rx_request_name, request_med, sig, "
                + "requested_amount, req_refill_qty, written_date, create_timestamp) VALUES (@id, '2010001', @prov, @task, 'Doe, Jane', 'Lisinopril 10 mg tablet', "
                + "'Take 1 daily', '30', '2', '20240105', CURRENT_TIMESTAMP)", new SmartParam("@id", request), new SmartParam("@prov", Provider.ToString()),
                new SmartParam("@task", task));
            ListViewItem listed = null;
            ModalDialog.OnShown("frmUnmatchRxRequests", form =>
            {
                var list = (ListView)form.Controls.Find("listView1", true)[0];
                listed = list.Items.Cast<ListViewItem>().FirstOrDefault(i => ((UnmatchedRefillRequest)i.Tag).RequestID == request);
                form.Close();
            });

            new frmUnmatchRxRequests(false, Database.User.ToString(), Database.Enterprise, Database.Practice, string.Empty).ShowDialog();

            Assert.Equal("Doe, Jane", listed.SubItems[1].Text);
            Assert.Equal("Lisinopril 10 mg tablet", listed.SubItems[2].Text);
            Assert.Equal("Refill, Rita MD", listed.SubItems[8].Text);
            Assert.StartsWith("Corner Pharmacy, 1 Main St, Troy, NY", listed.SubItems[9].Text);
        }
    }
}
