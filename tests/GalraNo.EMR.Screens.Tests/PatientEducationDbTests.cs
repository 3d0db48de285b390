using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.PatientEducation;
using Xunit;

namespace GalraNo.EMR.Screens.Tests
{
    // 083: handouts stored in and looked up from the local database (db/setup.sh: DSN Interface58UD2,
    // db/060_patient_education.sql), through the process instance as the programs set it up.
    [Collection("Database")]
    public class PatientEducationDbTests : IDisposable
    {
        private const string Prefix = "Screens test ";

        public PatientEducationDbTests()
        {
            var instance = new InstanceMgr("GalraNo.EMR.Screens.Tests");
            InstanceMgr.InitializeProcessInstance(instance);
            new DatabaseClient(instance, "Interface58UD2", "testuser", "<password>").Dispose();
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Clean()
        {
            using (var db = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                foreach (string table in new[] { "patient_education_cpt_codes_xref", "patient_education_icd9_codes_xref", "patient_education_search_terms", "patient_education_category" })
                    db.ExecuteNonQuery("DELETE FROM " + table + " WHERE document_id IN (SELECT uniq_id FROM patient_education_documents WHERE title LIKE @p)", new SmartParam("@p", Prefix + "%"));
                db.ExecuteNonQuery("DELETE FROM patient_education_documents WHERE title LIKE @p", new SmartParam("@p", Prefix + "%"));
            }
        }

        private static PatientEducationDocument Add(string title, string file, string gender, string cpt)
        {
            var doc = new PatientEducationDocument
            {
                Title = Prefix + title,
                Filename = @"\\server\handouts\" + file,
                Gender = gender,
                Age = "All Ages",
                CptCodes = cpt,
                Categories = "Lungs,Breathing",
                Keywords = "wheeze",
                Source = "Healthwise",
                DocumentType = "Handout"
            };
            PatientEducationDbHelper.Instance.AddDocumentToDatabase(doc);
            return doc;
        }

        private static List<PatientEducationDocument.AgeGroup> AllAges()
        {
            return new List<PatientEducationDocument.AgeGroup> { PatientEducationDocument.AgeGroups[0] };
        }

        [Fact]
        public void StoredHandoutIsFoundByTitleAndByCode()
        {
            PatientEducationDocument added = Add("Asthma in adults", "zx1001.en-us.htm", "Male,Female", "94010, 94060");

            PatientEducationDocument[] byTitle = PatientEducationDbHelper.Instance.SearchByTitle("Asthma in", PatientEducationDocument.DocumentLanguage.English,
                AllAges(), PatientEducationDocument.PatientGender.Both);
            Assert.NotNull(byTitle);
            PatientEducationDocument found = Assert.Single(byTitle);
            Assert.Equal(added.ID, found.ID);
            Assert.Equal("zx1001.en-us.htm", found.Filename);
            Assert.Equal("Lungs, Breathing", found.Categories);

            PatientEducationDocument[] byCpt = PatientEducationDbHelper.Instance.SearchByCptCode("94060", PatientEducationDocument.DocumentLanguage.English,
                AllAges(), PatientEducationDocument.PatientGender.Both);
            Assert.Equal(added.ID, Assert.Single(byCpt).ID);
            Assert.Null(PatientEducationDbHelper.Instance.SearchByTitle("Asthma in", PatientEducationDocument.DocumentLanguage.Spanish,
                AllAges(), PatientEducationDocument.PatientGender.Both));
        }

        [Fact]
        public void MaleSearchLeavesOutHandoutsForWomenOnly()
        {
            Add("Pregnancy care", "zx2001.en-us.htm", "Female", "");
            Add("Prostate care", "zx2002.en-us.htm", "Male", "");
            Add("Bone care", "zx2003.en-us.htm", "Female,Male", "");

            PatientEducationDocument[] male = PatientEducationDbHelper.Instance.SearchByTitle("care", PatientEducationDocument.DocumentLanguage.English,
                AllAges(), PatientEducationDocument.PatientGender.Male);
            Assert.Equal(new[] { Prefix + "Bone care", Prefix + "Prostate care" }, Array.ConvertAll(male, d => d.Title));

            PatientEducationDocument[] female = PatientEducationDbHelper.Instance.SearchByTitle("care", PatientEducationDocument.DocumentLanguage.English,
                AllAges(), PatientEducationDocument.PatientGender.Female);
            Assert.Equal(new[] { Prefix + "Bone care", Prefix + "Pregnancy care" }, Array.ConvertAll(female, d => d.Title));
        }
    }
}
