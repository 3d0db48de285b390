using System;
using GalraNo.Data;
using GalraNo.EMR.BusinessLogic.Allergy;
using GalraNo.EMR.BusinessLogic.Diagnosis;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Data.Diagnosis;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>The allergy and diagnosis managers as the chart screens call them.</summary>
    public class ChartManagerTests
    {
        public ChartManagerTests()
        {
            Database.Ready();
        }

        [Fact]
        public void AllergyOnALockedEncounterOrFromAnotherPracticeIsNotDeletable()
        {
            Guid enc = Guid.NewGuid(), allergy = Guid.NewGuid();
            Database.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_timestamp, lock_ind, enc_nbr) VALUES (@enc, @e, @p, @person, CURRENT_TIMESTAMP, 'Y', 19501)",
                new SmartParam("@enc", enc), new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@person", Database.PersonId));
            Database.Exec("INSERT INTO patient_allergy (uniq_id, person_id, enterprise_id, practice_id, enc_id, allergy_id, description, delete_ind, created_by, create_timestamp) "
                + "VALUES (@id, @person, @e, @p, @enc, '1950', 'Penicillins', 'N', 1951, CURRENT_TIMESTAMP)",
                new SmartParam("@id", allergy), new SmartParam("@person", Database.PersonId), new SmartParam("@e", Database.Enterprise),
                new SmartParam("@p", Database.Practice), new SmartParam("@enc", enc));
            var manager = new AllergyManager();
            string message;

            Assert.False(manager.IsAllergyDeletable(Database.PersonId.ToString(), allergy, Database.Practice, out message));
            Assert.Equal("The allergy is on a locked encounter.", message);

            Database.Exec("UPDATE patient_encounter SET lock_ind = 'N' WHERE enc_id = @enc", new SmartParam("@enc", enc));
            Assert.False(manager.IsAllergyDeletable(Database.PersonId.ToString(), allergy, "0999", out message));
            Assert.Equal("The allergy is recorded in another practice.", message);
            Assert.True(manager.IsAllergyDeletable(Database.PersonId.ToString(), allergy, Database.Practice, out message));
        }

        [Fact]
        public void RemovedAllergyIsDeletedWithItsChartEventAndAudit()
        {
            Guid enc = Guid.NewGuid(), allergy = Guid.NewGuid();
            Database.Exec("INSERT INTO patient_encounter (enc_id, enterprise_id, practice_id, person_id, enc_timestamp, lock_ind, enc_nbr) VALUES (@enc, @e, @p, @person, CURRENT_TIMESTAMP, 'N', 19502)",
                new SmartParam("@enc", enc), new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice), new SmartParam("@person", Database.PersonId));
            Database.Exec("INSERT INTO patient_allergy (uniq_id, person_id, enterprise_id, practice_id, enc_id, allergy_id, description, delete_ind, created_by, create_timestamp) "
                + "VALUES (@id, @person, @e, @p, @enc, '1950', 'Penicillins', 'N', 1951, CURRENT_TIMESTAMP)",
                new SmartParam("@id", allergy), new SmartParam("@person", Database.PersonId), new SmartParam("@e", Database.Enterprise),
                new SmartParam("@p", Database.Practice), new SmartParam("@enc", enc));

            new AllergyManager().RemoveAllergy(allergy, Database.Enterprise, Database.Practice, Database.PersonId.ToString(), Database.User.ToString(), "Entered in error");

            Assert.Equal(0, Database.Count("SELECT COUNT(*) FROM patient_allergy WHERE uniq_id = @id AND delete_ind = 'N'", new SmartParam("@id", allergy)));
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM sig_events WHERE source_id = @person AND sig_msg LIKE @m",
                new SmartParam("@person", Database.PersonId), new SmartParam("@m", "Patient Allergy Deleted - Allergy ID: " + allergy + "%")));
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM audit_event WHERE event_name = 'AllergyRemoved' AND details LIKE @d",
                new SmartParam("@d", "%" + allergy + "%")));
        }

        [Fact]
        public void AddedDiagnosisIsInTheCurrentPatientsList()
        {
            CurrentEnv.person_id = Database.PersonId.ToString();
            CurrentEnv.enterprise_id = Database.Enterprise;
            CurrentEnv.practice_id = Database.Practice;
            CurrentEnv.bEnterpriseChart = false;
            var manager = new DiagnosisManager();
            IDiagnosisData dx = new DiagnosisData
            {
                PersonId = Database.PersonId.ToString(), EnterpriseId = Database.Enterprise, PracticeId = Database.Practice, ProviderId = Database.ProviderId,
                EncId = Guid.NewGuid().ToString(), Icd9cmCodeId = "I10", Description = "Essential hypertension", CreatedBy = Database.User, ModifiedBy = Database.User
            };

            Assert.True(manager.AddDiagnosis(dx));

            Assert.Contains(manager.LoadPatientDiagnoses(), d => d.Id == dx.Id && d.Icd9cmCodeId == "I10");
            Assert.True(manager.DeleteDiagnosis(dx));
            Assert.DoesNotContain(manager.LoadPatientDiagnoses(), d => d.Id == dx.Id);
        }
    }
}
