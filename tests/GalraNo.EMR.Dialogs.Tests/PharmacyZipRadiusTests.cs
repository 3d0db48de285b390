using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Dialogs.PharmacyDownload.View;
using Xunit;

namespace GalraNo.EMR.Dialogs.Tests
{
    /// <summary>
    /// The pharmacy download's zip code and radius list (the zip/radius search control and its presenter): the pairs
    /// saved are read back through 007's LINQ to SQL read of erx_pharm_zip_pairs on the EHR's database connection, and
    /// a pair added is written with its user and listed.
    /// </summary>
    public class PharmacyZipRadiusTests : IDisposable
    {
        private readonly List<string> m_Messages = new List<string>();
        private readonly Timer m_MessageBoxes = new Timer { Interval = 200 };

        public PharmacyZipRadiusTests()
        {
            Database.Ready();
            Clean();
            // A message box the screen shows (an error) is noted and closed, so that no test waits on it.
            m_MessageBoxes.Tick += (s, e) =>
            {
                foreach (Form box in Application.OpenForms.Cast<Form>().Where(f => f.GetType().Name.Contains("MessageBox")).ToList())
                {
                    m_Messages.Add(string.Join(" ", box.Controls.Cast<Control>().Select(c => c.Text)) + box.Text);
                    box.Close();
                }
            };
            m_MessageBoxes.Start();
        }

        public void Dispose()
        {
            m_MessageBoxes.Stop();
            Clean();
        }

        private static void Clean()
        {
            using (var db = Database.Open())
                db.ExecuteNonQuery("DELETE FROM erx_pharm_zip_pairs WHERE zip IN ('14247', '14248')");
        }

        private static string[] Listed(PharmacyDownloadZipRadiusSearchControl control)
        {
            return ((ListBox)control.Controls.Find("lstZipCodes", true)[0]).Items.Cast<object>().Select(i => i.ToString()).ToArray();
        }

        [Fact]
        public void TheSavedPairsAreListedAndAnAddedPairIsSavedWithItsUser()
        {
            using (var db = Database.Open())
                db.ExecuteNonQuery("INSERT INTO erx_pharm_zip_pairs (zip, radius) VALUES ('14247', 15)");
            string[] opened, added;
            using (var form = new Form())
            {
                var control = new PharmacyDownloadZipRadiusSearchControl();
                form.Controls.Add(control);
                form.Show();
                control.Initialize(Database.User);
                opened = Listed(control);

                control.Controls.Find("txtZipCodes", true)[0].Text = "14248";
                ((NumericUpDown)control.Controls.Find("txtDistance", true)[0]).Value = 25;
                ((Button)control.Controls.Find("cmdAdd", true)[0]).PerformClick();
                added = Listed(control);
            }

            Assert.Empty(m_Messages);
            Assert.Contains("Within 15 mile(s) of 14247.", opened);
            Assert.Contains("Within 25 mile(s) of 14248.", added);
            Assert.Equal(1, Database.Count("SELECT COUNT(*) FROM erx_pharm_zip_pairs WHERE zip = '14248' AND radius = 25 AND created_by = @u",
                new SmartParam("@u", Database.User)));
        }
    }
}
