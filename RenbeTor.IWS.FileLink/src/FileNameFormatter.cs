/*
 * Builds an output file name by putting test and patient details into the filename pattern from
 * IPreferences. The test type becomes a short code and dates use the preferred format. Each
 * %TOKEN% is then replaced without regard to case.
 */
using System;
using System.Text.RegularExpressions;
using System.Runtime.InteropServices;
using CcBase;

namespace RenbeTor.IWS.FileLink {
    internal static class FileNameFormatter {
        public static string GetFileNameForTest(IPreferences Preferences, ITest Test) {
            Interpretation interp = null;
            string interpDateTime = string.Empty;
            string testDateTime = string.Empty;
            string confirmed = string.Empty;
            string testType = string.Empty;
            string pattern = Preferences.FileOutputDateFormat;
            string name = Preferences.FileOutputPattern;
            IPersistent2 p2 = (IPersistent2)Test;
            string testId = p2.GetIdAsString();
            IPatient oPatient = Test.Patient;
            // The last name is read through a PatientClass wrapper over the same COM patient
            // object, while the patient number is read through IPatient.
            PatientClass patient = (PatientClass)Marshal.CreateWrapperOfType(oPatient, typeof(PatientClass));

            // Maps the test type to the short code used for %TESTTYPE%. tt_Unknown and any value
            // not listed both give "UNK".
            switch (Test.TestType) {
                case TestType.tt_Abp:
                    testType = "ABP";
                    break;
                case TestType.tt_Bp:
                    testType = "BP";
                    break;
                case TestType.tt_Ecg:
                    testType = "ECG";
                    break;
                case TestType.tt_Holter:
                    testType = "HLTR";
                    break;
                case TestType.tt_Unknown:
                    testType = "UNK";
                    break;
                case TestType.tt_Recollect_Results:
                    testType = "RECO";
                    break;
                case TestType.tt_Spiro:
                    testType = "SPRO";
                    break;
                case TestType.tt_Spo2:
                    testType = "SPO2";
                    break;
                case TestType.tt_XEcg:
                    testType = "XECG";
                    break;
                default:
                    testType = "UNK";
                    break;
            }
            // A FileOutputDateFormat that DateTime cannot use raises FormatException. The date
            // then falls back to the fixed "yyyyMMddHHmmss" layout, so a name is still produced.
            try {
                testDateTime = Test.DateTime.ToString(pattern);
            } catch (FormatException) {
                testDateTime = Test.DateTime.ToString("yyyyMMddHHmmss");
            }
            // Only the last interpretation in the list is used. With none, interpDateTime stays
            // empty and %INTERPDATE% is replaced by nothing.
            if (Test.Interpretations.Count > 0) {
                interp = Test.Interpretations[Test.Interpretations.Count - 1];
                try {
                    interpDateTime = interp.DateTime.ToString(pattern);
                } catch (FormatException) {
                    interpDateTime = interp.DateTime.ToString("yyyyMMddHHmmss");
                }
            }			
            if (Test.Confirmed()) {
                confirmed = "Y";
            } else {
                confirmed = "N";
            }

            // Replacements run in this order and ignore case. For example, the pattern
            // "%testtype%-%CONFIRMED%" for an unconfirmed ECG test becomes "ECG-N". A null value
            // is replaced by empty text.
            name = Regex.Replace(name, "%TESTTYPE%", testType ?? string.Empty, RegexOptions.IgnoreCase);
            name = Regex.Replace(name, "%PATIENTID%", oPatient.Number ?? string.Empty, RegexOptions.IgnoreCase);
            name = Regex.Replace(name, "%LASTNAME%", patient.Last ?? string.Empty, RegexOptions.IgnoreCase);
            name = Regex.Replace(name, "%TESTDATE%", testDateTime ?? string.Empty, RegexOptions.IgnoreCase);
            name = Regex.Replace(name, "%TESTID%", testId ?? string.Empty, RegexOptions.IgnoreCase);
            name = Regex.Replace(name, "%INTERPDATE%", interpDateTime ?? string.Empty, RegexOptions.IgnoreCase);
            name = Regex.Replace(name, "%CONFIRMED%", confirmed ?? string.Empty, RegexOptions.IgnoreCase);

            return name;
        }
    }
}
