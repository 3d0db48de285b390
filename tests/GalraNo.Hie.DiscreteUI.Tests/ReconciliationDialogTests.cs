using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Hie.Discrete.Model;
using GalraNo.Hie.Discrete.UI;
using GalraNo.Hie.Discrete.UI.Controls;
using Infragistics.Win.UltraWinGrid;
using Infragistics.Win.UltraWinTree;
using Xunit;

namespace GalraNo.Hie.DiscreteUI.Tests
{
    public class ReconciliationDialogTests
    {
        private const string Location = "58000000-0000-0000-0000-000000000002";
        private const string Provider = "58000000-0000-0000-0000-000000000003";
        private const string User = "5801";

        /// <summary>A CCD with an allergies section (one drug allergy) and a problems section (one SNOMED-coded problem).</summary>
        private const string Ccd =
            "<ClinicalDocument xmlns=\"urn:hl7-org:v3\">" +
            "<typeId root=\"2.16.840.1.113883.1.3\" extension=\"POCD_HD000040\"/>" +
            "<templateId root=\"2.16.840.1.113883.10.20.1\"/>" +
            "<id root=\"2.16.840.1.113883.19.5\" extension=\"DOC-58\"/>" +
            "<code code=\"34133-9\" codeSystem=\"2.16.840.1.113883.6.1\"/>" +
            "<title>Continuity of Care Document</title><effectiveTime value=\"20240105093000\"/>" +
            "<author><time value=\"20240105\"/><assignedAuthor><id root=\"2.16.840.1.113883.4.6\" extension=\"1234567890\"/>" +
            "<assignedPerson><name><given>Jane</given><family>Doe</family></name></assignedPerson></assignedAuthor></author>" +
            "<component><structuredBody>" +
            "<component><section><templateId root=\"2.16.840.1.113883.10.20.1.2\"/>" +
            "<code code=\"48765-2\" codeSystem=\"2.16.840.1.113883.6.1\"/><title>Allergies</title><text>Penicillin G</text>" +
            "<entry><act classCode=\"ACT\" moodCode=\"EVN\"><id root=\"2.16.840.1.113883.19.5.2\" extension=\"A-1\"/><code nullFlavor=\"NA\"/>" +
            "<entryRelationship typeCode=\"SUBJ\"><observation classCode=\"OBS\" moodCode=\"EVN\">" +
            "<code code=\"416098002\" codeSystem=\"2.16.840.1.113883.6.96\" displayName=\"Drug allergy\"/>" +
            "<effectiveTime><low value=\"20200301\"/></effectiveTime>" +
            "<participant typeCode=\"CSM\"><participantRole classCode=\"MANU\"><playingEntity classCode=\"MMAT\">" +
            "<code code=\"7980\" codeSystem=\"2.16.840.1.113883.6.88\" codeSystemName=\"RxNorm\" displayName=\"Penicillin G\"/>" +
            "</playingEntity></participantRole></participant></observation></entryRelationship></act></entry>" +
            "</section></component>" +
            "</structuredBody></component></ClinicalDocument>";

        private sealed class Seen
        {
            public readonly List<string> Messages = new List<string>();
            public readonly List<string> Documents = new List<string>();
            public List<string> ImportedAllergies;
            public List<string> ChartAllergies;
        }

        /// <summary>
        /// Opens the reconciliation as the chart does (ReconLauncher) on the patient's document; once the
        /// allergies tab's import grid is filled, reads it, the chart's grid and the document tree, then closes the dialog.
        /// </summary>
        private static Seen OpenReconciliation(ClinicalInfoReconType_Enum reconType, Guid documentId)
        {
            var seen = new Seen();
            UiDriver.Run(
                () => new ReconLauncher(reconType).ShowDialog(Database.PersonId.ToString(), Database.Enterprise, Database.Practice,
                                                             Location, Provider, User, null, documentId, false),
                form =>
                {
                    string message = UiDriver.MessageText(form);
                    if (message != null)
                    {
                        seen.Messages.Add(message);
                        form.Close();
                        return;
                    }
                    var dialog = form as DiscreteReconDialog;
                    if (dialog == null) return;
                    var allergies = UiDriver.All(dialog).OfType<GenericReconControl<Allergy>>().FirstOrDefault();
                    var grid = allergies == null ? null : UiDriver.All(allergies).OfType<UltraGrid>().FirstOrDefault(g => g.Name == "ultraGridImport");
                    if (grid == null || grid.DataSource == null) return;
                    seen.ImportedAllergies = grid.Rows.Cast<UltraGridRow>().Select(r => ((Allergy)r.ListObject).Name).ToList();
                    var chart = UiDriver.All(allergies).OfType<UltraGrid>().First(g => g.Name == "ultraGridEHR");
                    seen.ChartAllergies = chart.Rows.Cast<UltraGridRow>().Select(r => ((Allergy)r.ListObject).Name).ToList();
                    seen.Documents.AddRange(UiDriver.All(dialog).OfType<UltraTree>().SelectMany(t => t.Nodes).Select(n => n.Text));
                    dialog.Close();
                });
            return seen;
        }

        [Fact]
        public void CcdOfTheChart_IsParsedAndItsAllergiesAreOfferedForImportBesideTheChartsOwn()
        {
            Database.Ready();
            Database.AddChartAllergy("7984", "Codeine");
            Guid documentId = Database.AddDocument("Discharge CCD", Ccd);

            Seen seen = OpenReconciliation(ClinicalInfoReconType_Enum.Allergies, documentId);

            Assert.Empty(seen.Messages);
            Assert.Contains("Discharge CCD", seen.Documents);
            Assert.Equal(new[] { "Penicillin G" }, seen.ImportedAllergies);
            Assert.Equal(new[] { "Codeine" }, seen.ChartAllergies);
        }
            [Fact]
        public void LauncherWithoutPatientOrProvider_ShowsOnlyThePatientMessageAndOpensNoDialog()
        {
            var shown = new List<string>();
            UiDriver.Run(
                () => new ReconLauncher(ClinicalInfoReconType_Enum.All).ShowDialog("", Database.Enterprise, Database.Practice, Location, "", User, null, Guid.Empty, false),
                form =>
                {
                    shown.Add(UiDriver.MessageText(form) ?? form.GetType().Name);
                    form.Close();
                });

            Assert.Equal(new[] { "Invalid Patient ID: Please select a patient before running the Clinical Reconciliation." }, shown.Distinct());
        }

        [Fact]
        public void DialogArguments_AreCheckedBeforeAnythingIsBuilt()
        {
            Assert.Throws<ArgumentNullException>(() => new DiscreteReconDialog(DiscreteMode.Recon, ClinicalInfoReconType_Enum.All, Database.PersonId,
                Database.Practice, Database.Enterprise, Location, Provider, null));
            // Quick view renders the bytes it is given, so it cannot start without them.
            var ex = Assert.Throws<ArgumentException>(() => new DiscreteReconDialog(DiscreteMode.Quickview, ClinicalInfoReconType_Enum.All, Database.PersonId,
                Database.Practice, Database.Enterprise, Location, Provider, User));
            Assert.Equal("renderForQuickViewDocument", ex.ParamName);
        }
    }
}
