using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.EMR.BusinessLogic.Medication;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>MedicationManager as the medication web service (the "external interface") and the medication screens call it.</summary>
    public class MedicationManagerTests
    {
        private static readonly string User = Database.User.ToString();

        public MedicationManagerTests()
        {
            Database.Ready();
        }

        private static MedicationData Load(Guid id)
        {
            return new MedicationDbHelper().GetMedicationDetail(Database.PersonId.ToString(), id.ToString());
        }

        [Fact]
        public void StopFromInterfaceStopsTheMedicationTodayAndAuditsIt()
        {
            Guid id = Database.AddMedication(Database.ProviderId, false);
            var partial = new MedicationData { Id = id };

            Assert.True(new MedicationManager().StopMedicationsFromExternalInterface(new[] { partial }, Database.Enterprise, Database.Practice,
                Database.PersonId.ToString(), Database.ProviderId.ToString(), User));

            MedicationData stored = Load(id);
            Assert.Equal(DateTime.Now.ToString("yyyyMMdd"), stored.PrescribeData.DateStopped);
            Assert.Equal(MED_STATUS.eStopped, stored.Status);
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM audit_event WHERE event_name = 'MedicationStopped' AND details LIKE @d",
                new SmartParam("@d", "%" + id + "%")));
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM sig_events WHERE practice_id = @p AND sig_msg LIKE 'Medication Stopped: Zestril%' AND enc_id = @enc",
                new SmartParam("@p", Database.Practice), new SmartParam("@enc", new Guid(stored.EncId))));
        }

        [Fact]
        public void StopOfAnUnknownMedicationReturnsFalse()
        {
            Assert.False(new MedicationManager().StopMedicationsFromExternalInterface(new[] { new MedicationData { Id = Guid.NewGuid() } },
                Database.Enterprise, Database.Practice, Database.PersonId.ToString(), Database.ProviderId.ToString(), User));
        }

        [Fact]
        public void PrescribeFromInterfaceOpensAnEncounterSavesTheCommentNoteAndMarksActiveMeds()
        {
            Database.Exec("UPDATE patient SET no_active_meds_ind = 'Y' WHERE person_id = @id", new SmartParam("@id", Database.PersonId));
            var med = new MedicationData
            {
                Id = Guid.NewGuid(), PersonId = Database.PersonId.ToString(), EnterpriseId = Database.Enterprise, PracticeId = Database.Practice,
                ProviderId = Database.ProviderId.ToString(), EncId = string.Empty, MedId = Database.MedId, NdcId = Database.Ndc, GCN_SeqNo = 19501,
                BrandName = "Zestril", GenericName = "lisinopril", SearchedMedName = "Zestril 10 mg tablet", SearchedMedDescription = "Zestril 10 mg tablet",
                PrescribeData = new PrescriptionData
                {
                    StartDate = DateTime.Now.AddDays(-1).ToString("yyyyMMdd"), DateStopped = DateTime.Now.AddDays(30).ToString("yyyyMMdd"),
                    Quantity = "30", Refills = "1", SigDesc = "Take 1 tablet daily", RxComment = "Check blood pressure weekly"
                }
            };

            Assert.True(new MedicationManager().PrescribeMedicationFromExternalInterface(med, null, new ArrayList(), Database.Enterprise, Database.Practice,
                Database.PersonId.ToString(), Database.ProviderId.ToString(), Guid.Empty.ToString(), User, "Pat Patient"));

            Assert.NotEqual(Guid.Empty.ToString(), med.EncId);
            Assert.NotNull(new EncounterDbHelper().GetEncounterBasicInfo(med.EncId));
            Assert.Equal("Zestril 10 mg tablet", Load(med.Id).SearchedMedName);
            Assert.Equal("Check blood pressure weekly", Database.Value("SELECT note_text FROM rx_note WHERE medication_id = @id AND note_type = 1",
                new SmartParam("@id", med.Id)));
            Assert.Equal("N", Database.Value("SELECT no_active_meds_ind FROM patient WHERE person_id = @id", new SmartParam("@id", Database.PersonId)));
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM audit_event WHERE event_name = 'MedicationAdded' AND details LIKE @d",
                new SmartParam("@d", "%" + med.Id + "%")));
        }

        [Fact]
        public void PrescribeOfAnUnknownDrugFailsBeforeSaving()
        {
            var med = new MedicationData
            {
                Id = Guid.NewGuid(), PersonId = Database.PersonId.ToString(), EnterpriseId = Database.Enterprise, PracticeId = Database.Practice,
                EncId = string.Empty, NdcId = "00000000000", SearchedMedDescription = "Nothing", PrescribeData = new PrescriptionData()
            };
            Exception ex = Assert.Throws<Exception>(() => new MedicationManager().PrescribeMedicationFromExternalInterface(med, null, new ArrayList(),
                Database.Enterprise, Database.Practice, Database.PersonId.ToString(), Database.ProviderId.ToString(), Guid.Empty.ToString(), User, "Pat Patient"));
            Assert.Contains("NDCID[00000000000]", ex.InnerException.Message);
            Assert.Null(Load(med.Id));
        }

        [Fact]
        public void DeleteFromInterfaceRemovesTheMedicationMarksItForExportAndAuditsIt()
        {
            Guid id = Database.AddMedication(Database.ProviderId, false);

            new MedicationManager().DeleteMedicationFromExternalInterface(Load(id), Database.Enterprise, Database.Practice,
                Database.PersonId.ToString(), Database.ProviderId.ToString(), User);

            Assert.Null(Load(id));
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM deleted_med_export WHERE medication_id = @id", new SmartParam("@id", id)));
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM audit_event WHERE event_name = 'MedicationRemoved' AND details LIKE @d",
                new SmartParam("@d", "%" + id + "%")));
        }

        [Fact]
        public void DeleteRulesRefuseLockedEncountersUnlessStoppedAndOtherPractices()
        {
            var manager = new MedicationManager();
            string msg;
            MedicationData locked = Load(Database.AddMedication(Database.ProviderId, true));
            var encounters = new List<EncounterData>();

            Assert.False(manager.IsDeleteAllowed(locked, true, Database.Enterprise, Database.Practice, out msg, ref encounters));
            Assert.Equal(MedicationManager.ERR_MSG_DELETE_MED_LOCKED, msg);
            Assert.True(locked.IsEncounterLocked);

            locked.Status = MED_STATUS.eStopped;
            Assert.True(manager.IsDeleteAllowed(locked, true, Database.Enterprise, Database.Practice, out msg, ref encounters));

            Assert.False(manager.IsDeleteAllowed(locked, true, Database.Enterprise, "0999", out msg, ref encounters));
            Assert.Equal(MedicationManager.ERR_MSG_DELETE_MED_PRACTICE, msg);

            Assert.False(manager.IsDeleteAllowed(locked, false, Database.Enterprise, Database.Practice, out msg, ref encounters));
            Assert.Equal(MedicationManager.ERR_MSG_DELETE_MED_PERM, msg);
        }

        [Fact]
        public void CancelSendsACancelRxToThePatientsPharmacy()
        {
            Guid id = Database.AddMedication(Database.ProviderId, false);
            MedicationData med = Load(id);

            new MedicationManager().CancelMedication(med, false, Database.PersonId.ToString(), Database.Enterprise, Database.Practice, false, User, false, false);

            string message = Database.Value("SELECT message FROM surescripts_msg_export WHERE message_type = 'CancelRx' AND message LIKE @id",
                new SmartParam("@id", "%<PrescriberOrderNumber>" + id + "</PrescriberOrderNumber>%"));
            Assert.Contains("<CancelRx>", message);
            Assert.Contains("<To>" + Database.Ncpdp + "</To>", message);
            Assert.Contains("<DrugDescription>Zestril 10 mg tablet</DrugDescription>", message);
            Assert.Contains("<DrugDBCode>314076</DrugDBCode>", message);
            Assert.Contains("<SPI>1950000001001</SPI>", message);
            Assert.Contains("<LastName>Patient</LastName>", message);
            Assert.Contains("<Directions>Take 1 tablet daily</Directions>", message);
        }

        [Fact]
        public void CancelWithoutAPatientPharmacyFails()
        {
            MedicationData med = Load(Database.AddMedication(Database.ProviderId, false));
            Exception ex = Assert.Throws<Exception>(() => new MedicationManager().CancelMedication(med, false, Guid.NewGuid().ToString(),
                Database.Enterprise, Database.Practice, false, User, false, false));
            Assert.Equal("Unable to fetch data for selected pharmacy.", ex.InnerException.Message);
        }
    }
}
