using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Dialogs.Fax;
using Xunit;

namespace GalraNo.EMR.Dialogs.Tests
{
    /// <summary>
    /// A fax just queued (FaxDialog.SendSilentFax) is listed by the fax status dialog of the same fax type: its row
    /// is stamped when it is written (fax_result's create and modify timestamps, db/320), and the dialog's date range
    /// reads the modify timestamp.
    /// </summary>
    public class QueuedFaxStatusTests : IDisposable
    {
        private readonly string m_Document;

        public QueuedFaxStatusTests()
        {
            Database.Ready();
            Directory.CreateDirectory(Database.FaxQueue);
            m_Document = Path.Combine(Path.GetTempPath(), "GalraNo.EMR.Dialogs.Tests." + Guid.NewGuid().ToString("N") + ".rtf");
            File.WriteAllText(m_Document, @"{\rtf1 Fax body}");
        }

        public void Dispose()
        {
            File.Delete(m_Document);
        }

        [Fact]
        public void AFaxJustQueuedIsListedByTheStatusDialog()
        {
            var fax = new FaxDialog
            {
                UserID = Database.User.ToString(),
                EnterpriseID = Database.Enterprise,
                PracticeID = Database.Practice,
                PatientRecordID = Guid.NewGuid().ToString()
            };
            Assert.True(fax.SendSilentFax("5559876543", Guid.NewGuid().ToString(), "Dr. Status", "Status Clinic", "Fay Sender", "Sending Clinic",
                false, false, "queued", m_Document, Guid.NewGuid().ToString(), false, enumFaxFileType.RTF, enumFaxType.Document));
            using (var db = Database.Open())
                db.ExecuteNonQuery("DELETE FROM user_pref WHERE user_id = @u AND item_name LIKE 'FAX_STATUS%'", new SmartParam("@u", Database.User));
            ListViewItem listed = null;
            ModalDialog.OnShown("StatusDialog", dialog =>
            {
                ((NumericUpDown)dialog.Controls.Find("updDays", true)[0]).Value = 1;
                ((Button)dialog.Controls.Find("cmdSearch", true)[0]).PerformClick();
                var list = (ListView)dialog.Controls.Find("lvResults", true)[0];
                listed = list.Items.Cast<ListViewItem>().FirstOrDefault(i => string.Equals(i.SubItems[1].Text, fax.UniqueFaxID, StringComparison.OrdinalIgnoreCase));
                dialog.Close();
            });

            fax.ShowFaxStatusDialog(enumFaxType.Document);

            int stamped = Database.Count("SELECT COUNT(*) FROM fax_result WHERE fax_result_id = @id AND create_timestamp IS NOT NULL AND modify_timestamp IS NOT NULL",
                new SmartParam("@id", fax.UniqueFaxID));
            using (var db = Database.Open())
                db.ExecuteNonQuery("DELETE FROM fax_result WHERE fax_result_id = @id", new SmartParam("@id", fax.UniqueFaxID));
            foreach (string queued in Directory.GetFiles(Database.FaxQueue, fax.UniqueFaxID + "*"))
                File.Delete(queued);
            Assert.NotNull(listed);
            Assert.Equal(1, stamped);
        }
    }
}
