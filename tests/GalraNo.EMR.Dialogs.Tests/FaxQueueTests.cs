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
    /// A fax sent without the dialog (FaxDialog.SendSilentFax, the COM entry the EHR calls): the fax_result row and
    /// the document and its .fmi job file in the fax queue folder (the FAX_QUEUE preference).
    /// </summary>
    public class FaxQueueTests : IDisposable
    {
        private readonly string m_Document;

        public FaxQueueTests()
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

        private static FaxDialog NewFax()
        {
            return new FaxDialog
            {
                UserID = Database.User.ToString(),
                EnterpriseID = Database.Enterprise,
                PracticeID = Database.Practice,
                PatientRecordID = Guid.NewGuid().ToString()
            };
        }

        private string SendSilent(FaxDialog fax, string comments)
        {
            Assert.True(fax.SendSilentFax("5551234567", Guid.NewGuid().ToString(), "Dr. Receiver", "Receiving Clinic", "Fay Sender", "Sending Clinic",
                false, false, comments, m_Document, Guid.NewGuid().ToString(), false, enumFaxFileType.RTF, enumFaxType.Document));
            string job = Path.Combine(Database.FaxQueue, fax.UniqueFaxID + ".fmi");
            Assert.True(File.Exists(job), "no job file " + job);
            return File.ReadAllText(job);
        }

        [Fact]
        public void SilentFaxIsRecordedAndQueuedWithItsJobFile()
        {
            FaxDialog fax = NewFax();

            string job = SendSilent(fax, "Please call");

            Assert.Contains("FaxNumber=5551234567", job);
            Assert.Contains("FaxName=Dr. Receiver", job);
            Assert.Contains("RecordType=Document", job);
            Assert.Contains("FileType=RTF", job);
            Assert.True(Directory.GetFiles(Database.FaxQueue, fax.UniqueFaxID + "*").Any(f => !f.EndsWith(".fmi")), "the document was not copied to the queue");
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM fax_result WHERE fax_result_id = @id AND to_fax = '5551234567' AND fax_status = 1",
                new SmartParam("@id", fax.UniqueFaxID)));
        }

        [Fact]
        public void AMultiDocumentFaxWithoutDocumentsIsNeitherRecordedNorQueued()
        {
            FaxDialog fax = NewFax();
            int queued = Directory.GetFiles(Database.FaxQueue).Length;

            Assert.False(fax.SendSilentFax("5551234567", Guid.NewGuid().ToString(), "Dr. Receiver", "Receiving Clinic", "Fay Sender", "Sending Clinic",
                false, false, string.Empty, string.Empty, Guid.NewGuid().ToString(), false, enumFaxFileType.MULTI, enumFaxType.MultiDocument));

            Assert.Equal(queued, Directory.GetFiles(Database.FaxQueue).Length);
            Assert.Equal(0, Database.Count("SELECT COUNT(*) FROM fax_result WHERE fax_result_id = @id", new SmartParam("@id", fax.UniqueFaxID ?? string.Empty)));
        }

        [Fact]
        public void TheJobFileKeepsMultiLineCommentsOnOneLine()
        {
            string job = SendSilent(NewFax(), "first line\r\nsecond line");

            Assert.Contains("FaxComments=first line second line\r\n", job);
        }

        [Fact]
        public void TheStatusDialogListsTheFaxWithItsIconAndKeepsTheRangeItWasClosedWith()
        {
            FaxDialog fax = NewFax();
            string id = Guid.NewGuid().ToString().ToUpper();
            using (var db = Database.Open())
            {
                // A fax of the user's as the fax server leaves it, stamped when it last changed.
                db.ExecuteNonQuery("INSERT INTO fax_result (fax_result_id, practice_id, user_id, to_name, to_fax, fax_status, doc_type, modify_timestamp) "
                    + "VALUES (@id, @p, @u, 'Dr. Receiver', '5551234567', 1, 'Document', CURRENT_TIMESTAMP)",
                    new SmartParam("@id", id), new SmartParam("@p", Database.Practice), new SmartParam("@u", Database.User));
                db.ExecuteNonQuery("DELETE FROM user_pref WHERE user_id = @u AND item_name LIKE 'FAX_STATUS%'", new SmartParam("@u", Database.User));
            }
            ListViewItem listed = null;
            int icons = 0;
            ModalDialog.OnShown("StatusDialog", dialog =>
            {
                ((NumericUpDown)dialog.Controls.Find("updDays", true)[0]).Value = 3;
                ((Button)dialog.Controls.Find("cmdSearch", true)[0]).PerformClick();
                var list = (ListView)dialog.Controls.Find("lvResults", true)[0];
                listed = list.Items.Cast<ListViewItem>().FirstOrDefault(i => i.SubItems[1].Text == id);
                icons = list.SmallImageList.Images.Count;
                dialog.Close();
            });

            fax.ShowFaxStatusDialog(enumFaxType.Document);

            Assert.Equal(3, icons);
            Assert.Equal(0, listed.ImageIndex);
            using (var db = Database.Open())
                Assert.Equal("3|1|DAY", db.ExecuteSmartValue("SELECT item_value FROM user_pref WHERE user_id = @u AND practice_id = @p AND item_name = 'FAX_STATUS_DATE_RANGE'",
                    new SmartParam("@u", Database.User), new SmartParam("@p", Database.Practice)).GetString());
        }
    }
}
