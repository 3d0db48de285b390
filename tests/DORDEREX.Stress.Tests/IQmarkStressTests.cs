using System;
using System.Collections.Specialized;
using System.IO;
using System.Windows.Forms;
using Xunit;

namespace DORDEREX.Stress.Tests
{
    public class IQmarkStressTests
    {
        /// <summary>
        /// Starting a test without the hardware security key shows the security key form and
        /// refuses: StartStress returns false. The form is closed as soon as it is shown.
        /// </summary>
        [Fact]
        public void StartStress_WithoutSecurityKey_ShowsKeyFormAndRefuses()
        {
            var stress = new IQmarkStress();
            string shownForm = null;
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    if (f.Modal)
                    {
                        shownForm = f.Name;
                        timer.Stop();
                        f.Close();
                        return;
                    }
                }
            };
            timer.Start();

            bool started = stress.StartStress();
            timer.Dispose();

            Assert.False(started);
            Assert.Equal("SecurityKeyForm", shownForm);
        }

        [Fact]
        public void ExportWithoutReport_Throws()
        {
            var stress = new IQmarkStress();
            Assert.Throws<ArgumentException>(() => stress.GetStressReportToPdfFile(Path.Combine(Path.GetTempPath(), "stress.pdf")));
        }

        [Fact]
        public void SetStressReportFromFile_MissingFile_Throws()
        {
            var stress = new IQmarkStress();
            string missing = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".SDR");
            var ex = Assert.Throws<FileNotFoundException>(() => stress.SetStressReportFromFile(missing, ""));
            Assert.Equal(missing, ex.FileName);
        }

        /// <summary>
        /// A serial comparison takes two to four reports.
        /// </summary>
        [Fact]
        public void SerialComparePdf_RefusesFewerThanTwoAndMoreThanFourReports()
        {
            var stress = new IQmarkStress();
            var one = new StringCollection { "a.SDR" };
            var five = new StringCollection { "a.SDR", "b.SDR", "c.SDR", "d.SDR", "e.SDR" };
            string pdf = Path.Combine(Path.GetTempPath(), "compare.pdf");

            Assert.Throws<Exception>(() => stress.GetSerialCompareReportToPdfFile(one, pdf));
            Assert.Throws<Exception>(() => stress.GetSerialCompareReportToPdfFile(five, pdf));
        }
    }
}
