using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Dialogs.Tests;
using GalraNo.EMR.Data;
using GalraNo.EMR.PatientEducation;
using Xunit;

namespace GalraNo.EMR.BusinessLogic.Tests
{
    /// <summary>
    /// Part 108's business layer (behind its licence check): handout search, handouts saved in an encounter and audited
    /// (UseNgAudit answers that the EMR audit is in use).
    /// </summary>
    public class PatientEducationTests
    {
        public PatientEducationTests()
        {
            Database.Ready();
        }

        [Fact]
        public void SearchByTitleFindsTheHandout()
        {
            PatientEducationDocument[] found = PatientEducationBroswerBO.Instance.SearchForDocuments("Bronchitis in Adults",
                PatientEducationBroswerBO.SearchType.Title, PatientEducationDocument.DocumentLanguage.English,
                new List<PatientEducationDocument.AgeGroup>(), PatientEducationDocument.PatientGender.Both);

            Assert.NotNull(found);
            PatientEducationDocument doc = Array.Find(found, d => d.ID == Database.HandoutId);
            Assert.NotNull(doc);
            Assert.Equal(Database.HandoutFile, doc.Filename);
            string path = PatientEducationBroswerBO.Instance.GetDocumentFullPath(doc.Filename, PatientEducationDocument.DocumentLanguage.English);
            Assert.True(File.Exists(new Uri(path).IsFile ? new Uri(path).LocalPath : path), path);
        }

        [Fact]
        public void SavedHandoutOpensFromTheEncounterAndCountsAsThere()
        {
            string encounter = Guid.NewGuid().ToString();
            string source = Path.Combine(Path.Combine(Database.ServerPath, "content"), Database.HandoutFile);
            new PatientEducationDataDbHelper().AddDocument(encounter, "Asthma sheet", Database.HandoutId.ToString(), source, 0);

            string opened = PatientEducationBroswerBO.Instance.GetPatientDocumentPath(encounter, "Asthma sheet");

            Assert.Equal(File.ReadAllText(source), File.ReadAllText(opened));
            Assert.True(PatientEducationDbHelper.Instance.DoesPatientDocExistsInEncounter(encounter, Database.HandoutId.ToString()));
            Assert.False(PatientEducationDbHelper.Instance.DoesPatientDocExistsInEncounter(Guid.NewGuid().ToString(), Database.HandoutId.ToString()));
        }

        [Fact]
        public void AHandoutSavedToTheEncounterIsAuditedForThePatient()
        {
            string source = Path.Combine(Path.Combine(Database.ServerPath, "content"), Database.HandoutFile);
            CurrentEnv.person_id = Database.PersonId.ToString();
            CurrentEnv.provider_id = Database.ProviderId.ToString();
            CurrentEnv.PatientInfo = new LegacyStructs.PATINFO { person_id = CurrentEnv.person_id, patient_name = "Pat Education" };
            using (var db = Database.Open())
                db.ExecuteNonQuery("DELETE FROM audit_event WHERE person_id = @p", new SmartParam("@p", Database.PersonId));
            ModalDialog.OnShown("SaveAsForm", form => ((Form)form).AcceptButton.PerformClick());

            var save = new SaveAsForm(Guid.NewGuid().ToString(), "Asthma sheet", Database.HandoutId.ToString(), source);

            Assert.Equal(DialogResult.OK, save.ShowDialog());
            using (var db = Database.Open())
                Assert.Equal("Saved", db.ExecuteSmartValue("SELECT event_name FROM audit_event WHERE person_id = @p AND details LIKE '%Asthma sheet%'",
                    new SmartParam("@p", Database.PersonId)).GetString());
        }

        [Fact]
        public void HandoutHeaderWithADoctypeKeepsItsAccentedLetters()
        {
            string file = Path.Combine(Database.ServerPath, "test24_asma.es-us.htm");
            File.WriteAllText(file, "<?xml version=\"1.0\" encoding=\"utf-8\"?><!DOCTYPE html PUBLIC \"-//W3C//DTD XHTML 1.0//EN\" \"x.dtd\">"
                + "<html><head><title>Asma en niños</title><meta name=\"Keywords\" content=\"respiración\"/></head><body/></html>");

            var doc = new PatientEducationDocument(file);

            Assert.Equal("Asma en niños", doc.Title);
            Assert.Equal("respiración", doc.Keywords);
        }

        [Fact]
        public void SendingAHandoutAlreadyInTheEncounterSendsTheCopyThere()
        {
            string encounter = Guid.NewGuid().ToString();
            string source = Path.Combine(Path.Combine(Database.ServerPath, "content"), Database.HandoutFile);
            Guid saved = new PatientEducationDataDbHelper().AddDocument(encounter, "Asthma sheet", Database.HandoutId.ToString(), source, 0);
            CurrentEnv.person_id = Database.PersonId.ToString();
            CurrentEnv.PatientInfo = new LegacyStructs.PATINFO { person_id = CurrentEnv.person_id, patient_name = "Pat Education", sex = "F" };

            using (var browser = new BrowserForm(encounter))
            {
                object control = typeof(BrowserForm).GetField("_advanceBrowserControl", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(browser);
                typeof(AdvanceBrowserControl).GetField("_activeDocument", BindingFlags.Instance | BindingFlags.NonPublic)
                    .SetValue(control, PatientEducationBroswerBO.Instance.GetDocument(Database.HandoutId));
                typeof(BrowserForm).GetMethod("OnSendNextMDButton", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(browser, new object[] { null, EventArgs.Empty });

                Assert.Equal(saved.ToString(), browser.SavedDocumentID);
            }
        }

        [Fact]
        public void ShownHandoutIsRememberedUnderItsOwnPath()
        {
            var doc = new PatientEducationDocument { Filename = "test24_bronchitis.en-us.htm" };
            string path = PatientEducationBroswerBO.Instance.GetDocumentFullPath(doc.Filename, doc.LanguageType);

            using (var viewer = new DocumentViewer())
            {
                viewer.LoadDocument(doc);

                var history = (SortedList<string, PatientEducationDocument>)typeof(DocumentViewer)
                    .GetField("_viewHistory", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(viewer);
                KeyValuePair<string, PatientEducationDocument> shown = Assert.Single(history);
                Assert.Equal(new Uri(path).LocalPath, shown.Key);
                Assert.Same(doc, shown.Value);
            }
        }

        [Fact]
        public void UnknownEncounterOrDescriptionGivesNoPath()
        {
            Assert.Equal("", PatientEducationBroswerBO.Instance.GetPatientDocumentPath("not-a-guid", "Asthma sheet"));
            Assert.Equal("", PatientEducationBroswerBO.Instance.GetPatientDocumentPath(Guid.NewGuid().ToString(), "No such sheet"));
        }
    }
}
