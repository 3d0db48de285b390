using System;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.EMR.Dialogs.Popups;
using GalraNo.EMR.Dialogs.Tests;
using Xunit;

namespace GalraNo.EMR.ClinicalDialogs.Tests
{
    /// <summary>
    /// The patient's race form: a race added and kept with OK is saved as the patient's first race, and the change is
    /// written as a chart event and an audit entry (UseNgAudit answers that the EMR audit is in use).
    /// </summary>
    public class RaceFormTests
    {
        private static readonly Guid Race = new Guid("20100000-0000-0000-0000-0000000ace01");

        public RaceFormTests()
        {
            Database.Ready();
        }

        [Fact]
        public void AnAddedRaceIsSavedAndItsChangeAudited()
        {
            string patient = Database.NewPatient("19800101");
            Database.Execute("DELETE FROM mstr_lists WHERE mstr_list_item_id = @id", new SmartParam("@id", Race));
            Database.Execute("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind) VALUES ('race', @id, 'Pacific Islander', 'N')",
                new SmartParam("@id", Race));
            CurrentEnv.person_id = patient;
            CurrentEnv.PatientInfo = new LegacyStructs.PATINFO { person_id = patient, patient_name = "Pat Review" };
            ModalDialog.OnShown("MultiRaceSelectionForm", form =>
            {
                var available = (ListView)form.Controls.Find("_availableRacesListView", true)[0];
                available.Items[Race.ToString()].Selected = true;
                ((Button)form.Controls.Find("_addButton", true)[0]).PerformClick();
                ((Button)form.Controls.Find("_okButton", true)[0]).PerformClick();
            });

            Assert.Equal(DialogResult.OK, new MultiRaceSelectionForm().ShowDialog());

            using (var db = Database.Open())
            {
                Assert.Equal("Pacific Islander", db.ExecuteSmartValue("SELECT race FROM person_race_xref WHERE person_id = @p AND race_order = 1",
                    new SmartParam("@p", new Guid(patient))).GetString());
                Assert.Equal(1, db.ExecuteSmartValue("SELECT COUNT(*) FROM sig_events WHERE source_id = @p AND sig_msg = 'Race Changed' AND post_mod = 'Pacific Islander'",
                    new SmartParam("@p", new Guid(patient))).GetInt32());
                Assert.Equal(1, db.ExecuteSmartValue("SELECT COUNT(*) FROM audit_event WHERE person_id = @p AND event_name = 'PHIFieldAccessed'",
                    new SmartParam("@p", new Guid(patient))).GetInt32());
            }
        }
    }
}
