using System;
using System.Collections;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq;
using GalraNo.Data;
using GalraNo.EMR.BusinessLogic.DrugInteraction;
using GalraNo.EMR.Data.Diagnosis;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using Xunit;

namespace GalraNo.EMR.MedicationLogic.Tests
{
    /// <summary>The drug interaction check of two drugs, as the medication web service runs it before prescribing.</summary>
    public class DrugInteractionManagerTests
    {
        public DrugInteractionManagerTests()
        {
            Database.Ready();
            Database.Exec("DELETE FROM drug_interaction WHERE hicl_seqno_1 = 1960");
            Database.Exec("INSERT INTO drug_interaction (hicl_seqno_1, hicl_seqno_2, severity_level, warning, warning_detail) "
                + "VALUES (1960, 1961, 1, 'Warfarin / Aspirin: increased risk of bleeding', 'Monitor INR closely.')");
        }

        [Fact]
        public void TwoInteractingDrugsGiveADrugDrugProblemThatIsAudited()
        {
            dynamic env = new ExpandoObject();
            env.UserId = Database.User.ToString();
            env.EnterpriseId = Database.Enterprise;
            env.PracticeId = Database.Practice;
            env.PersonId = Database.PersonId.ToString();
            var warfarin = new MedicationData
            {
                Id = Guid.NewGuid(), PersonId = Database.PersonId.ToString(), EnterpriseId = Database.Enterprise, PracticeId = Database.Practice,
                NdcId = "19600000001", HICL_SeqNo = 1960, BrandName = "Coumadin", GenericName = "warfarin", SearchedMedName = "Coumadin 5 mg tablet",
                PrescribeData = new PrescriptionData()
            };
            var aspirin = new PatientMedication { UniqueID = Guid.NewGuid().ToString().ToUpper(), BrandName = "Bayer", GenericName = "aspirin",
                HICL_SeqNo = 1961, PracticeID = Database.Practice };

            new DrugInteractionManager((object)env).ValidateDrugInteractionsForExternalInterface(warfarin, null, null, false, false, false,
                new ArrayList { aspirin }, (object)env);

            DrugInteractionProblem ddi = warfarin.DrugInteractionList.Single(p => p.WarningType == DrugInteractionProblem.eWarningType.DDI);
            Assert.Equal("Warfarin / Aspirin: increased risk of bleeding", ddi.Warning);
            Assert.Equal("Coumadin 5 mg tablet", ddi.EntityName);
            Assert.Equal(1, ddi.SeverityLevel);
            Guid audit;
            Assert.True(Guid.TryParse(warfarin.DurAuditId, out audit));
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM dur_audit WHERE audit_id = @id AND warning_type = 'DDI'", new SmartParam("@id", audit)));
        }

        [Fact]
        public void ANewDiagnosisContraindicatingTwoPrescriptionsOfOneDrugGivesOneProblem()
        {
            SmartParam[] row = { new SmartParam("@h", 1950), new SmartParam("@s", "ICD"), new SmartParam("@c", "E87.5"), new SmartParam("@l", 1), new SmartParam("@d", "Hyperkalemia") };
            Database.Exec("DELETE FROM drug_contraindication WHERE hicl_seqno = @h AND code_system = @s AND condition_code = @c", row);
            Database.Exec("INSERT INTO drug_contraindication (hicl_seqno, code_system, condition_code, severity_level, nav_code, description) "
                + "VALUES (@h, @s, @c, @l, @l, @d)", row);
            Database.AddMedication(Database.ProviderId, false);
            Database.AddMedication(Database.ProviderId, false);
            dynamic env = new ExpandoObject();
            env.UserId = Database.User.ToString();
            env.EnterpriseId = Database.Enterprise;
            env.PracticeId = Database.Practice;
            env.PersonId = Database.PersonId.ToString();
            var diagnosis = new DiagnosisData { PersonId = Database.PersonId.ToString(), EnterpriseId = Database.Enterprise, PracticeId = Database.Practice,
                Icd9cmCodeId = "E87.5", Description = "Hyperkalemia", CreatedBy = Database.User };

            DrugInteractionProblem problem = Assert.Single(new DrugInteractionManager((object)env).PerformContraindicationsCheckForNewDiagnosis(diagnosis, false));
            Assert.Equal(DrugInteractionProblem.eWarningType.DAC, problem.WarningType);
            Assert.Equal("Zestril Rx", problem.CauseText);
            Assert.Equal(Database.Practice, problem.PracticeID);
        }
    }
}
