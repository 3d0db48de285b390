using System;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Dialogs.Tests;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The e-prescribing unmatched refill requests screen (GalraNo.Erx.SureScripts.frmUnmatchRxRequests) lists the
    /// practice's requests through ng_ss_get_unmatched_requests with the four arguments its data access passes (user,
    /// enterprise, practice, provider; no exclusion flag).
    /// </summary>
    public class ErxRefillRequestScreenTests
    {
        private static readonly Guid Provider = new Guid("20100000-0000-0000-0000-00000000e247");

        public ErxRefillRequestScreenTests()
        {
            Database.Ready();
        }

        [Fact]
        public void TheUnmatchedRequestsScreenListsThePracticesRequest()
        {
            string request = Guid.NewGuid().ToString();
            Guid task = Guid.NewGuid();
            Database.Execute("DELETE FROM provider_practice_mstr WHERE provider_id = @id", new SmartParam("@id", Provider));
            Database.Execute("DELETE FROM provider_mstr WHERE provider_id = @id", new SmartParam("@id", Provider));
            Database.Execute("INSERT INTO provider_mstr (provider_id, first_name, last_name, description, delete_ind) VALUES (@id, 'Una', 'Matched', 'Matched, Una MD', 'N')",
                new SmartParam("@id", Provider));
            Database.Execute("INSERT INTO provider_practice_mstr (provider_id, practice_id, attending_ind) VALUES (@id, @p, 'Y')",
                new SmartParam("@id", Provider), new SmartParam("@p", Database.Practice));
            Database.Execute("DELETE FROM erx_pharmacy_mstr WHERE ncpdp_id = '2010047'");
            Database.Execute("INSERT INTO erx_pharmacy_mstr (ncpdp_id, name, address_line_1, city, state, zip, phone) VALUES ('2010047', 'Main Street Pharmacy', '4 Main St', 'Troy', 'NY', '12180', '5185550147')");
            Database.Execute("INSERT INTO user_todo_list (enterprise_id, practice_id, user_id, task_id, task_subj) VALUES (@e, @p, @u, @task, 'Refill request')",
                new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User), new SmartParam("@task", task));
            Database.Execute("INSERT INTO rx_refill_request (request_id, requesting_ncpdp_id, provider_id, workflow_task_id, rx_request_name, request_med, sig, "
                + "requested_amount, req_refill_qty, written_date, create_timestamp) VALUES (@id, '2010047', @prov, @task, 'Roe, Rita', 'Metformin 500 mg tablet', "
                + "'Take 1 twice daily', '60', '1', '20240110', CURRENT_TIMESTAMP)", new SmartParam("@id", request), new SmartParam("@prov", Provider.ToString()),
                new SmartParam("@task", task));
            ListViewItem listed = null;
            ModalDialog.OnShown("frmUnmatchRxRequests", form =>
            {
                var list = (ListView)form.Controls.Find("listView1", true)[0];
                listed = list.Items.Cast<ListViewItem>().FirstOrDefault(i => ((GalraNo.Erx.SureScripts.UnmatchedRefillRequest)i.Tag).RequestID == request);
                form.Close();
            });

            try
            {
                new GalraNo.Erx.SureScripts.frmUnmatchRxRequests(true, Database.User.ToString(), Database.Enterprise, Database.Practice, string.Empty).ShowDialog();
            }
            finally
            {
                Database.Execute("DELETE FROM rx_refill_request WHERE request_id = @id", new SmartParam("@id", request));
                Database.Execute("DELETE FROM user_todo_list WHERE task_id = @task", new SmartParam("@task", task));
            }

            Assert.NotNull(listed);
            Assert.Equal("Roe, Rita", ((GalraNo.Erx.SureScripts.UnmatchedRefillRequest)listed.Tag).RequestData.Name);
            Assert.Equal("Metformin 500 mg tablet", ((GalraNo.Erx.SureScripts.UnmatchedRefillRequest)listed.Tag).RequestData.MedRequested);
            Assert.Equal("Main Street Pharmacy", ((GalraNo.Erx.SureScripts.UnmatchedRefillRequest)listed.Tag).RequestData.PharmacyName);
        }
    }
}
