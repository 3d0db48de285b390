using System;
using System.IO;
using System.Text;
using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Security;
using GalraNo.Engine.EHR.Email;
using Xunit;

namespace GalraNo.EMR.Tests
{
    [Collection("Database")]
    public class EmailTests
    {
        public EmailTests()
        {
            Database.Ready();
        }

        [Fact]
        public void EmailIsFiledInTheChartAndTheDocumentStore()
        {
            var engine = new EmailEngine(Database.Enterprise, Database.Practice, Database.Recipient.ToString());
            var text = new StringBuilder("Your results are normal.");

            Guid id = engine.Add("Results letter", text, Database.PersonId.ToString(), string.Empty);

            var stored = new PatientEmailData { EnterpriseId = Database.Enterprise, PracticeId = Database.Practice, EmailFile = id + ".txt" };
            Assert.Equal("Your results are normal." + Environment.NewLine, File.ReadAllText(PatientEmailDataFileHelper.GetStorePath(stored)));
            using (DatabaseClient db = Database.Open())
            using (var row = new SmartDataTable("SELECT email_desc, email_file, person_id, enc_id, created_by, modified_by FROM patient_emails WHERE email_id = @id", db,
                new SmartParam("@id", id)))
            {
                Assert.Equal(1, row.Count);
                Assert.Equal("Results letter", row[0]["email_desc"].GetString());
                Assert.Equal(id + ".txt", row[0]["email_file"].GetString());
                Assert.Equal(Database.PersonId, row[0]["person_id"].GetSysGuid());
                Assert.True(row[0]["enc_id"].IsNull);
                Assert.Equal(Database.Recipient, row[0]["created_by"].GetInt32());
                Assert.Equal(Database.Recipient, row[0]["modified_by"].GetInt32());
            }
        }

        [Fact]
        public void WithoutASignedInUserEveryEmailRightIsRefused()
        {
            SecurityHelper.Instance = null;
            var prefs = new EmailPreferencesEngine(Database.Enterprise, Database.Practice, Database.Recipient.ToString());

            Assert.False(prefs.GetComposeEmailPermission());
            Assert.False(prefs.GetAddEmailPermission());
            Assert.False(prefs.GetDeleteEmailPermission());
        }

        [Fact]
        public void MissingEmailFileIsNotFiled()
        {
            var engine = new EmailEngine(Database.Enterprise, Database.Practice, Database.Recipient.ToString());
            Assert.Throws<FileNotFoundException>(() => engine.Add("Lost", Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".txt"), Database.PersonId.ToString(), string.Empty));
        }
    }
}
