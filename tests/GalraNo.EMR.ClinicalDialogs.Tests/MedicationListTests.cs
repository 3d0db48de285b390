using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Dialogs.Medications.Service;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>Medication maintenance: a problem's (ICD-9 code's) medication list saved and read back (TypedMedListHelper).</summary>
    public class MedicationListTests
    {
        public MedicationListTests()
        {
            Database.Ready();
            foreach (int medId in new[] { 92021, 92022 })
            {
                Database.Execute("DELETE FROM med_search WHERE med_id = @m", new SmartParam("@m", medId));
                Database.Execute("INSERT INTO med_search (med_id, med_name, full_med_name, brand_ind, generic_ind) VALUES (@m, @n, @n, 'N', 'Y')",
                    new SmartParam("@m", medId), new SmartParam("@n", "metformin " + medId));
            }
        }

        [Fact]
        public void AProblemsListIsReplacedBySaving()
        {
            string icd9 = "250." + (DateTime.Now.Ticks % 100).ToString("00");
            TypedMedListHelper.SaveMedList(MedListTypeEnum.Problem, icd9, new List<MedSearchData> { new MedSearchData { MedId = 92021 }, new MedSearchData { MedId = 92022 } }, Database.User);
            TypedMedListHelper.SaveMedList(MedListTypeEnum.DIAGNOSIS, icd9, new List<MedSearchData> { new MedSearchData { MedId = 92022 } }, Database.User + 1);

            List<MedSearchData> list = TypedMedListHelper.GetMedList(MedListTypeEnum.Problem, icd9);

            Assert.Equal(92022, Assert.Single(list).MedId);
            int createdBy, modifiedBy;
            DateTime created, modified;
            TypedMedListHelper.GetMedListWhoWhen(MedListTypeEnum.Problem, icd9, out createdBy, out modifiedBy, out created, out modified);
            Assert.Equal(Database.User, createdBy);
            Assert.Equal(Database.User + 1, modifiedBy);
        }

        [Fact]
        public void APayerListNeedsAGuid()
        {
            Assert.Throws<Exception>(() => TypedMedListHelper.GetMedList(MedListTypeEnum.Payer, "not-a-guid"));
        }
    }
}
