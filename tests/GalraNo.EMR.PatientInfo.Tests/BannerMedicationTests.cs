using System;
using GalraNo.Data;
using GalraNo.EMR.PatientInfoControl;
using Xunit;

namespace GalraNo.EMR.PatientInfo.Tests
{
    /// <summary>The medication list of the banner's hover (patient_medication).</summary>
    public class BannerMedicationTests
    {
        private static readonly Guid PatientId = new Guid("09000000-0000-0000-0000-000000000011");

        public BannerMedicationTests()
        {
            Database.Ready();
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("DELETE FROM patient_medication WHERE person_id = @id", new SmartParam("@id", PatientId));
            }
        }

        private static void Medication(string name, string practice, string status, string sig, string deaId)
        {
            using (var db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO patient_medication (uniq_id, person_id, enterprise_id, practice_id, medication_name, status, sig_desc, dea_id) "
                    + "VALUES (@id, @person, @e, @p, @name, @status, @sig, @dea)",
                    new SmartParam("@id", Guid.NewGuid()), new SmartParam("@person", PatientId), new SmartParam("@e", Database.Enterprise),
                    new SmartParam("@p", practice), new SmartParam("@name", name), new SmartParam("@status", status),
                    new SmartParam("@sig", sig), new SmartParam("@dea", deaId));
            }
        }

        [Fact]
        public void OnlyThePracticesActiveMedicationsAreListedWithOneLineSigAndControlledMark()
        {
            Medication("Oxycodone 5 mg", Database.Practice, "ACTIVE", "1 tab\r\nevery 6 hours", "2");
            Medication("Lisinopril 10 mg", Database.Practice, "ACTIVE", "1 tab daily", "0");
            Medication("Amoxicillin 500 mg", Database.Practice, "eStopped", "1 cap tid", "");
            Medication("Metformin 500 mg", "0099", "ACTIVE", "1 tab bid", "");

            var meds = PatientInfoDataAccess.GetMedicationData(Database.Enterprise, Database.Practice, PatientId.ToString(), false);

            Assert.Equal(2, meds.Count);
            var oxycodone = meds.Find(m => m.Item1 == "Oxycodone 5 mg");
            Assert.Equal("1 tab every 6 hours", oxycodone.Item2);
            Assert.True(oxycodone.Item3);
            Assert.False(meds.Find(m => m.Item1 == "Lisinopril 10 mg").Item3);
        }

        [Fact]
        public void EnterpriseChartListsTheActiveMedicationsOfEveryPractice()
        {
            Medication("Lisinopril 10 mg", Database.Practice, "ACTIVE", "1 tab daily", "");
            Medication("Metformin 500 mg", "0099", "ACTIVE", "1 tab bid", "");

            var meds = PatientInfoDataAccess.GetMedicationData(Database.Enterprise, Database.Practice, PatientId.ToString(), true);

            Assert.Equal(2, meds.Count);
        }
    }
}
