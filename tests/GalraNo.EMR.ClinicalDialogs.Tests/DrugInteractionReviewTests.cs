using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication.DrugInteraction;
using GalraNo.EMR.Dialogs.Popups;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The review of a drug about to be given (DrugIneractionImpl.ReviewVaccineInteraction, the immunization editor's
    /// call) against the patient's medications: the two drugs' interaction (drug_interaction) is found.
    /// </summary>
    public class DrugInteractionReviewTests
    {
        private const int DrugOnChart = 92011;
        private const int DrugGiven = 92012;

        public DrugInteractionReviewTests()
        {
            Database.Ready();
            Database.Execute("DELETE FROM drug_interaction WHERE hicl_seqno_1 = @a AND hicl_seqno_2 = @b", new SmartParam("@a", DrugOnChart), new SmartParam("@b", DrugGiven));
            Database.Execute("INSERT INTO drug_interaction (hicl_seqno_1, hicl_seqno_2, severity_level, warning, warning_detail) VALUES (@a, @b, 1, 'Increased bleeding risk', 'Avoid together')",
                new SmartParam("@a", DrugOnChart), new SmartParam("@b", DrugGiven));
        }

        private static string PatientTaking(object stopDate)
        {
            string personId = Database.NewPatient("19700101");
            Database.Execute("INSERT INTO patient_medication (uniq_id, person_id, enterprise_id, practice_id, medication_name, brand_name, generic_name, generic_ind, "
                + "hicl_seqno, stop_date) VALUES (@id, @person, @e, @p, 'Warfarin 5 mg', 'Coumadin', 'warfarin', 'N', @hicl, @stop)",
                new SmartParam("@id", Guid.NewGuid()), new SmartParam("@person", new Guid(personId)), new SmartParam("@e", Database.Enterprise),
                new SmartParam("@p", Database.Practice), new SmartParam("@hicl", DrugOnChart), new SmartParam("@stop", stopDate));
            return personId;
        }

        private static List<DrugInteractionProblem> Review(string personId, out bool found)
        {
            List<DrugInteractionProblem> problems = null;
            found = new DrugIneractionImpl().ReviewVaccineInteraction(DrugGiven, "Aspirin", "Aspirin 81 mg", 0, false, false, false, false, personId, ref problems);
            return problems;
        }

        [Fact]
        public void TheTwoDrugsInteractionIsFound()
        {
            bool found;
            List<DrugInteractionProblem> problems = Review(PatientTaking(DBNull.Value), out found);

            Assert.True(found);
            DrugInteractionProblem ddi = Assert.Single(problems.Where(p => p.WarningType == DrugInteractionProblem.eWarningType.DDI));
            Assert.Equal("Increased bleeding risk", ddi.Warning);
            Assert.Equal("Coumadin", ddi.CauseText);
            Assert.Equal(1, ddi.SeverityLevel);
        }

        [Fact]
        public void AStoppedMedicationIsNotReviewed()
        {
            bool found;
            List<DrugInteractionProblem> problems = Review(PatientTaking(DateTime.Today.AddDays(-1)), out found);

            Assert.False(found);
            Assert.Empty(problems);
        }
    }
}
