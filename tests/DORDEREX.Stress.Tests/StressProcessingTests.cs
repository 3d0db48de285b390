using System;
using System.Reflection;
using System.Runtime.Serialization;
using Xunit;

namespace DORDEREX.Stress.Tests
{
    public class StressProcessingTests
    {
        const BindingFlags Any = BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic;
        static readonly Assembly Stress = typeof(IQmarkStress).Assembly;

        /// <summary>
        /// The QRS trigger learns from the first 10 s. When those hold no beat (leads off at
        /// start-up), learning must run again on the next 10 s, so beats that follow are detected.
        /// </summary>
        [Fact]
        public void QrsTrigger_FirstTenSecondsFlat_DetectsLaterBeats()
        {
            Type procType = Stress.GetType("DORDEREX.Stress.RtSampleProc");
            Type sampleType = Stress.GetType("DORDEREX.Stress.EcgSample");
            object proc = Activator.CreateInstance(procType, true);
            MethodInfo trig = procType.GetMethod("qrs_edge_trig", Any);

            int triggers = 0;
            // 500 samples a second: 10 s flat, then 20 s of one beat a second.
            for (int n = 0; n < 15000; n++)
            {
                short v = 0;
                int inBeat = n % 500;
                if (n >= 5000 && inBeat < 20)
                    v = (short)(inBeat < 10 ? inBeat * 100 : (20 - inBeat) * 100);
                object sample = Activator.CreateInstance(sampleType);
                foreach (string lead in new[] { "I", "II", "V1", "V2", "V3", "V4", "V5", "V6" })
                    sampleType.GetField(lead).SetValue(sample, v);
                if ((bool)trig.Invoke(proc, new[] { sample }))
                    triggers++;
            }

            Assert.True(triggers >= 5, "beats detected: " + triggers);
        }

        /// <summary>
        /// A blood pressure result whose pressure fields hold no number is taken as an invalid
        /// reading instead of raising on the device thread.
        /// </summary>
        [Fact]
        public void TangoResult_NonNumericPressure_IsInvalidReading()
        {
            Type tangoType = Stress.GetType("DORDEREX.Stress.TangoThd");
            object tango = FormatterServices.GetUninitializedObject(tangoType);
            MethodInfo process = tangoType.GetMethod("ProcessDataMessage", Any);

            process.Invoke(tango, new object[] { "0000T00?----00?----000000000" });

            Assert.Equal("ReadingInvalid", tangoType.GetField("m_SysQual", Any).GetValue(tango).ToString());
            Assert.Equal("ReadingInvalid", tangoType.GetField("m_DiaQual", Any).GetValue(tango).ToString());
        }

        /// <summary>
        /// With CAD probability enabled in the profile, the analysis puts the CAD probability
        /// statement into the interpretation; for a test without exercise it says why none was
        /// calculated.
        /// </summary>
        [Fact]
        public void Analyze_CadProbabilityEnabled_InterpretationHoldsCadStatement()
        {
            Type reportType = Stress.GetType("DORDEREX.Stress.StressReport");
            Type profileType = Stress.GetType("DORDEREX.Stress.StressProfile");
            object report = Activator.CreateInstance(reportType, true);
            object profile = Activator.CreateInstance(profileType, true);
            profileType.GetField("EnableDTS").SetValue(profile, false);
            profileType.GetField("EnableCadProbability").SetValue(profile, true);

            reportType.GetMethod("Analyze", Any).Invoke(report, new[] { profile });

            Assert.Contains("Unable to calculate the CAD probability", (string)reportType.GetField("Interpretation").GetValue(report));
        }
    }
}
