using System;
using System.Collections;
using System.Collections.Specialized;
using System.IO;
using System.Reflection;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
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

        private static readonly Assembly Stress = typeof(IQmarkStress).Assembly;

        private static object RoundTrip(object o)
        {
            var bf = new BinaryFormatter();
            using (var ms = new MemoryStream())
            {
                bf.Serialize(ms, o);
                ms.Position = 0;
                return bf.Deserialize(ms);
            }
        }

        private static object NewOf(string name, params object[] args)
        {
            return Activator.CreateInstance(Stress.GetType("DORDEREX.Stress." + name), BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic, null, args, null);
        }

        private static ArrayList ListOf(object o, string field)
        {
            return (ArrayList)o.GetType().GetField(field).GetValue(o);
        }

        /// <summary>
        /// Saves a new stress report, after fill has added to it, the way the product saves one.
        /// </summary>
        private static string SaveReport(Action<object> fill)
        {
            object report = NewOf("StressReport");
            fill(report);
            var stress = new IQmarkStress();
            typeof(IQmarkStress).GetField("m_StressReport", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(stress, report);
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".SDR");
            stress.GetStressReportToFile(file);
            return file;
        }

        /// <summary>
        /// A saved report with beats, strips, blood pressures, stages and each kind of trend and
        /// exercise level loads again from its file.
        /// </summary>
        [Fact]
        public void StressReport_SaveAndLoadFromFile_KeepsItsContent()
        {
            foreach (string trend in new[] { "TreadmillTrend", "ErgoTrend", "PharmTrend" })
            {
                string file = SaveReport(r =>
                {
                    Type t = r.GetType();
                    foreach (string level in new[] { "TreadmillLevel", "ErgoLevel", "PharmLevel" })
                    {
                        object beat = NewOf("AvgBeat");
                        beat.GetType().GetField("ExerciseLevel").SetValue(beat, NewOf(level));
                        ListOf(r, "AvgBeats").Add(beat);
                    }
                    ListOf(r, "RhythmStrips").Add(NewOf("RhythmStrip"));
                    ListOf(r, "BpSamples").Add(NewOf("BpSample"));
                    object stages = t.GetField("PhaseAndStageInfo").GetValue(r);
                    foreach (string list in new[] { "PreExerStages", "ExerciseStages", "RecoveryStages" })
                        ListOf(stages, list).Add(NewOf("StageInfo"));
                    t.GetField("DeviceTrend").SetValue(r, NewOf(trend, 10));
                    object summary = t.GetField("TestSummary").GetValue(r);
                    ((StringCollection)summary.GetType().GetField("Reasons").GetValue(summary)).Add("Fatigue");
                    object patient = t.GetField("PatientData").GetValue(r);
                    ((StringCollection)patient.GetType().GetField("MedsList").GetValue(patient)).Add("Aspirin");
                });
                try
                {
                    var stress = new IQmarkStress();
                    stress.SetStressReportFromFile(file, "");
                    object loaded = typeof(IQmarkStress).GetField("m_StressReport", BindingFlags.Instance | BindingFlags.NonPublic).GetValue(stress);
                    Assert.Equal(3, ListOf(loaded, "AvgBeats").Count);
                    Assert.Equal(trend, loaded.GetType().GetField("DeviceTrend").GetValue(loaded).GetType().Name);
                }
                finally
                {
                    File.Delete(file);
                }
            }
        }

        /// <summary>
        /// A report file that holds a type no stress report writes (here a Hashtable among the
        /// blood pressure samples) is refused.
        /// </summary>
        [Fact]
        public void SetStressReportFromFile_ForeignTypeInReport_Refused()
        {
            string file = SaveReport(r => ListOf(r, "BpSamples").Add(new Hashtable()));
            try
            {
                var stress = new IQmarkStress();
                Assert.Throws<SerializationException>(() => stress.SetStressReportFromFile(file, ""));
            }
            finally
            {
                File.Delete(file);
            }
        }

        /// <summary>
        /// The serial comparison skips, with a message, a report file that holds a type no stress
        /// report writes. The message is closed as soon as it is shown.
        /// </summary>
        [Fact]
        public void SerialComparison_ForeignTypeInReport_Skipped()
        {
            string file = SaveReport(r => ListOf(r, "BpSamples").Add(new Hashtable()));
            Type formType = Stress.GetType("DORDEREX.Stress.SerialComparisonForm");
            object form = FormatterServices.GetUninitializedObject(formType);
            var list = new ArrayList();
            formType.GetField("m_RptList", BindingFlags.Instance | BindingFlags.NonPublic).SetValue(form, list);
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                foreach (Form f in Application.OpenForms)
                {
                    if (f.Modal)
                    {
                        timer.Stop();
                        f.Close();
                        return;
                    }
                }
            };
            timer.Start();
            try
            {
                formType.GetMethod("AddStressReportsToList", BindingFlags.Instance | BindingFlags.NonPublic)
                    .Invoke(form, new object[] { new StringCollection { file } });
            }
            finally
            {
                timer.Dispose();
                File.Delete(file);
            }

            Assert.Empty(list);
        }

        /// <summary>
        /// Only the right-arm electrode is off: leads I and II (which use RA) drop, lead III
        /// (LA and LL) stays on.
        /// </summary>
        [Fact]
        public void LeadOffDetect_RightArmOff_LeadIIIStaysOn()
        {
            Type t = Stress.GetType("DORDEREX.Stress.LeadOffDetect");
            object detect = Activator.CreateInstance(t, true);
            MethodInfo process = t.GetMethod("ProcessNewStatus");
            MethodInfo status = t.GetMethod("GetLeadStatus");
            for (int i = 0; i < 300; i++)
            {
                process.Invoke(detect, new object[] { 0x4000 });
            }

            Assert.Equal("LEAD_OFF", status.Invoke(detect, new object[] { STD_12_LEADS.I }).ToString());
            Assert.Equal("LEAD_OFF", status.Invoke(detect, new object[] { STD_12_LEADS.II }).ToString());
            Assert.Equal("LEAD_ON", status.Invoke(detect, new object[] { STD_12_LEADS.III }).ToString());
        }

        /// <summary>
        /// A protocol stored at version 1 is loaded, ramp is turned on, and it is saved and loaded
        /// again: ramp stays on.
        /// </summary>
        [Fact]
        public void ProtocolSettings_Version1TurnedToRamp_KeepsRampAfterSaveAndLoad()
        {
            Type t = Stress.GetType("DORDEREX.Stress.ProtocolSettings");
            object ps = Activator.CreateInstance(t, true);
            t.GetField("m_Version", BindingFlags.NonPublic | BindingFlags.Instance).SetValue(ps, 1);
            object loaded = RoundTrip(ps);

            t.GetProperty("RampThisProtocol").SetValue(loaded, true);
            object reloaded = RoundTrip(loaded);

            Assert.True((bool)t.GetProperty("RampThisProtocol").GetValue(reloaded));
        }

        /// <summary>
        /// A saved rhythm strip (page 1 of 3) keeps its total page count when loaded.
        /// </summary>
        [Fact]
        public void RhythmStrip_SaveAndLoad_KeepsTotalPages()
        {
            Type t = Stress.GetType("DORDEREX.Stress.RhythmStrip");
            object strip = Activator.CreateInstance(t, true);
            t.GetField("PageNumber").SetValue(strip, (short)1);
            t.GetField("TotalPages").SetValue(strip, (short)3);

            object loaded = RoundTrip(strip);

            Assert.Equal((short)3, t.GetField("TotalPages").GetValue(loaded));
            Assert.Equal((short)1, t.GetField("PageNumber").GetValue(loaded));
        }

        /// <summary>
        /// Recording stops right after one 5000-sample buffer fills, before the writer thread's
        /// next poll: all 5000 samples (18 bytes each) are in the file.
        /// </summary>
        [Fact]
        public void FullDisclosureFile_StopRightAfterBufferFills_WritesAllSamples()
        {
            string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".fd");
            Type t = Stress.GetType("DORDEREX.Stress.FullDisclosureFile");
            Type sampleType = Stress.GetType("DORDEREX.Stress.EcgSample");
            object fdf = Activator.CreateInstance(t, new object[] { file });
            MethodInfo write = t.GetMethod("WriteEcgSample");
            object sample = Activator.CreateInstance(sampleType);
            System.Threading.Thread.Sleep(50);
            for (int i = 0; i < 5000; i++)
            {
                write.Invoke(fdf, new object[] { sample });
            }
            t.GetMethod("EndThread").Invoke(fdf, new object[] { 0 });

            try
            {
                Assert.True(File.Exists(file));
                Assert.Equal(5000L * 18, new FileInfo(file).Length);
            }
            finally
            {
                File.Delete(file);
            }
        }
    }
}
