/*
 * Feeds eleven HL7 v2.3.1 ORU^R01 result messages, one after another, through a single import
 * agent and checks that each one is counted as a success. RunAgent is called without arguments, so
 * this method hands it work only by assigning the message and agentInfo members first. Each block
 * follows the same order: assign the message text, register a patient with DBHelpers.AddPatient,
 * run the agent, then assert that SuccessCount has grown by exactly one. One last check requires
 * HoldingTankCount to be zero after all eleven runs. The messages cover transmitter, lead, ICD and
 * pacemaker device records and several kinds of evaluation.
 */
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents:TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Runs as one NUnit test, so the eleven imports are not isolated from each other. A failed
        /// assertion throws and skips every later message. The agentInfo object, its options and
        /// its counters are shared by all runs. Splitting this method into smaller tests would mean
        /// creating the agent again in each one and restarting the expected count to match.
        /// </summary>
        [Test]
        public void Run_ORUR01_Paceart_ComprehensiveTest_No_PDFs()
        {
            // Holds the expected value of SuccessCount. It starts at 0 and each assertion
            // pre-increments it, so the first run is compared with 1, the second with 2 and the
            // eleventh with 11. Because the check uses ==, a run that records no success, or more
            // than one, fails its own assertion. The increment sits inside the Assert argument, so
            // it always happens before the comparison, whether the assertion passes or fails.
            int successCount = 0;
            // Builds the agent once from the agent constant. This same object is passed to every
            // AddPatient call, receives the option set below and is where every assertion reads
            // its metrics. Nothing later in the method assigns agentInfo again, so all eleven runs
            // share it. The cumulative expectation in successCount depends on that.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_PACEART_AGENT);
            // The @ verbatim literal starts with a line break right after the opening quote, and
            // its segments are separated by whatever line endings this source file is saved with.
            // It keeps the backslash in the MSH-2 encoding characters ^~\& exactly as written.
            // PID-3 is 108, and the given-name component of PID-5 matches the text passed to
            // AddPatient below. Three OBR groups follow: two transmitter observations with 8 and 9
            // OBX rows, and an EVAL2 clinic arrhythmia observation with 23 rows. That observation
            // mixes ARR- and EVAL- codes, for example cardio voice 0 under ARR-0003 and N under
            // EVAL-0003.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124172946.8889||ORU^R01|9ccfabdc-98cd-45ce-b0ee-4239ea306d47|P|2.3.1|
PID|||108||<LastName>^ORU_R01_Paceart_Arr_Clinic^N||<DOB>|M|||100 Example Road^Apt #1^Minnton^MN^55418||(555)010-0001|(555)555-5555|
OBR|1||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070124172945|||||||||<Provider>||||||20070124172945|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0004^Model|1|9531PF Teletrace|
OBX|4|ST|DEV-0005^Serial Number|1|111004|
OBX|5|DT|DEV-0031^Date Given|1|20021213|
OBX|6|NM|DEV-0032^Acquisition Speed|1|1|
OBX|7|ST|DEV-0033^Transmission Format|1|SingleLead|
OBX|8|NM|DEV-0034^Default Gain|1|1|
OBR|2||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070124172945|||||||||<Provider>||||||20070124172945|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Instromedix|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Multiple events, 3 channels|
OBX|4|ST|DEV-0004^Model|1|King of Hearts Express II 1X|
OBX|5|ST|DEV-0005^Serial Number|1|111|
OBX|6|DT|DEV-0031^Date Given|1|20021214|
OBX|7|NM|DEV-0032^Acquisition Speed|1|1|
OBX|8|ST|DEV-0033^Transmission Format|1|Instromedix|
OBX|9|NM|DEV-0034^Default Gain|1|1|
OBR|3||{<NewGuid>}|EVAL2^Arrhythmia (Clinic) Observation|||20021216100100|||||||||<Provider>||||||20070124172945||||||||||||Dana Fielding|
OBX|1|TS|ARR-0001^Date|1|20021216100100|
OBX|2|ST|ARR-0002^Event Type|1|Clinic|
OBX|3|ID|ARR-0003^Cardio Voice|1|0|
OBX|4|ST|ARR-0004^Operator|1|Dana Fielding|
OBX|5|ST|ARR-0005^Event Commentary|1|Event Comment|
OBX|6|ST|ARR-0006^Patient Location|1|Location|
OBX|7|ST|ARR-0007^Patient Activity|1|Activity|
OBX|8|ST|ARR-0008^Findings of test|1|findings|
OBX|9|NM|ARR-0009^Minimum Rate|1|70|bpm|
OBX|10|NM|ARR-0010^Maximum Rate|1|100|bpm|
OBX|11|NM|ARR-0011^PR interval at minumum rate|1|7|sec|
OBX|12|NM|ARR-0012^PR interval at maximum rate|1|7|sec|
OBX|13|NM|ARR-0013^QRS interval at minumum rate|1|7|sec|
OBX|14|NM|ARR-0014^QRS interval at maximum rate|1|7|sec|
OBX|15|NM|ARR-0015^QT interval at minumum rate|1|7|sec|
OBX|16|NM|ARR-0016^QT interval at maximum rate|1|7|sec|
OBX|17|TS|EVAL-0001^Date of event|1|20021216100100|
OBX|18|ST|EVAL-0002^Event Type|1|Clinic|
OBX|19|ID|EVAL-0003^Cardio Voice|1|N|
OBX|20|ST|EVAL-0004^Operator|1|Dana Fielding|
OBX|21|ST|EVAL-0007^Event Commentary|1|Event Comment|
OBX|22|ST|EVAL-0019^Symptoms|1|Symptom|
OBX|23|ST|EVAL-0022^Eval Commentary|1|eval comments|";

            // Registers the patient for this message before the agent runs. The family name comes
            // from Helpers.LastName, and the second argument is the same text as the given-name
            // component in PID-5 above. Each later block makes its own call with that message's
            // given name. Every message therefore gets a newly added patient, even when its PID-3
            // repeats an identifier used by an earlier message.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Arr_Clinic", false);
            // Sets the Use_Other_Match_Criteria_For_Patient option to the NGValue_Yes constant.
            // This is the only place the method sets it: after the first patient is added and
            // before the first RunAgent. Nothing later in the method changes it, so it stays on
            // agentInfo for all eleven runs. Several messages share a PID-3 value while naming
            // different patients: 108 twice, 109 three times, and 104 and 123456 twice each.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // Processes the message assigned at the top of this block against agentInfo. It comes
            // after AddPatient and the option line, so both the patient and the setting already
            // exist when this message is handled.
            RunAgent();
            // The pre-increment makes successCount 1 before the comparison, so this passes only if
            // the first run added exactly one success. On false, Assert.IsTrue throws an NUnit
            // assertion failure, which ends the test here and leaves the other ten messages
            // unprocessed.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // Arrhythmia message with the same PID-3 of 108 as the first message but a different
            // given name. It has two OBR groups: a transmitter observation with 9 OBX rows,
            // including a DEV-0003 commentary row that the first message's first transmitter
            // lacks, and an EVAL1 observation with 23 rows. In this evaluation the minimum-rate
            // row holds 110 and the maximum-rate row holds 70. The test still expects success, so
            // passing does not depend on those two values being in order. Cardio voice is 1 under
            // ARR-0003 and Y under EVAL-0003.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124172827.9978||ORU^R01|14e66774-8613-49c7-82a1-d129895471ba|P|2.3.1|
PID|||108||<LastName>^ORU_R01_Paceart_Arr_TTM^N||<DOB>|M|||100 Example Road^Apt #1^Minnton^MN^55418||(555)010-0001|(555)555-5555|
OBR|1||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070124172825|||||||||<Provider>||||||20070124172825|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Instromedix|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Multiple events, 3 channels|
OBX|4|ST|DEV-0004^Model|1|King of Hearts Express II 1X|
OBX|5|ST|DEV-0005^Serial Number|1|73003E9E61|
OBX|6|DT|DEV-0031^Date Given|1|20010101|
OBX|7|NM|DEV-0032^Acquisition Speed|1|1|
OBX|8|ST|DEV-0033^Transmission Format|1|Instromedix|
OBX|9|NM|DEV-0034^Default Gain|1|1|
OBR|2||{<NewGuid>}|EVAL1^Arrhythmia (TTM) Observation|||20011009132500|||||||||<Provider>||||||20070124172825||||||||||||Dana Fielding|
OBX|1|TS|ARR-0001^Date|1|20011009132500|
OBX|2|ST|ARR-0002^Event Type|1|TTM|
OBX|3|ID|ARR-0003^Cardio Voice|1|1|
OBX|4|ST|ARR-0004^Operator|1|Dana Fielding|
OBX|5|ST|ARR-0005^Event Commentary|1|event comment|
OBX|6|ST|ARR-0006^Patient Location|1|location|
OBX|7|ST|ARR-0007^Patient Activity|1|activity|
OBX|8|ST|ARR-0008^Findings of test|1|findings|
OBX|9|NM|ARR-0009^Minimum Rate|1|110|bpm|
OBX|10|NM|ARR-0010^Maximum Rate|1|70|bpm|
OBX|11|NM|ARR-0011^PR interval at minumum rate|1|7|sec|
OBX|12|NM|ARR-0012^PR interval at maximum rate|1|7|sec|
OBX|13|NM|ARR-0013^QRS interval at minumum rate|1|7|sec|
OBX|14|NM|ARR-0014^QRS interval at maximum rate|1|7|sec|
OBX|15|NM|ARR-0015^QT interval at minumum rate|1|7|sec|
OBX|16|NM|ARR-0016^QT interval at maximum rate|1|7|sec|
OBX|17|TS|EVAL-0001^Date of event|1|20011009132500|
OBX|18|ST|EVAL-0002^Event Type|1|TTM|
OBX|19|ID|EVAL-0003^Cardio Voice|1|Y|
OBX|20|ST|EVAL-0004^Operator|1|Dana Fielding|
OBX|21|ST|EVAL-0007^Event Commentary|1|event comment|
OBX|22|ST|EVAL-0019^Symptoms|1|symptoms|
OBX|23|ST|EVAL-0022^Eval Commentary|1|Arrhythmia TTM Comment|";
            // Adds a second patient whose given name matches this message's PID-5. It shares PID-3
            // 108 with the message before, so two patients with different given names now exist
            // for the same identifier value. The matching option set earlier is still in force,
            // because it is not set again here.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Arr_TTM", false);
            // The second run has no changes to agentInfo other than the patient added just above.
            // Any behaviour that depends on options comes from the single assignment made before
            // the first run.
            RunAgent();
            // successCount becomes 2 here, so this passes only if the first two runs together
            // produced exactly two successes: one from the earlier run and one from this one.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // ICD clinic message with five OBR groups: an ICD device observation with 14 OBX rows,
            // three lead observations with 15 rows each, and an EVAL6 evaluation with OBX 1 to
            // 584. The lead commentary values contain \F\, the HL7 escape for the field separator.
            // The verbatim literal keeps each backslash, and in an ordinary C# string \F would not
            // even compile as an escape. PID-3 is 123456, which the last message of this test uses
            // again, and PID-8 is F.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070129155823.7632||ORU^R01|7f7bd0cd-cbef-4859-a2cd-dbd7a61f23a4|P|2.3.1|
PID|||123456||<LastName>^ORU_R01_Paceart_ICD_Clinic||<DOB>|F|||200 Example Ave^^Arden Hills^MN^55126||(555)010-0002|
OBR|1||{<NewGuid>}|DEV1^ICD Device Observation|||20070129155819|||||||||<Provider>||||||20070129155819||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|ICD^Implantable Cardiac Device|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0004^Model|1|Concerto C154DWK|
OBX|4|ST|DEV-0005^Serial Number|1|008285195|
OBX|5|DT|DEV-0006^Implant Date|1|20060101|
OBX|6|ST|DEV-0008^Location|1|Left Chest|
OBX|7|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|8|ID|DEV-0020^Bi-Ventricular|1|N|
OBX|9|ID|DEV-0021^Remote Followup Enabled|1|Y|
OBX|10|NM|DEV-0023^Warranty|1|0|
OBX|11|NM|DEV-0026^EOL Charge Time|1|0|
OBX|12|NM|DEV-0027^EOL Voltage|1|0|
OBX|13|NM|DEV-0028^ERT Charge Time|1|0|
OBX|14|NM|DEV-0029^ERT Voltage|1|0|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070129155819|||||||||<Provider>||||||20070129155819||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ 3.2mm LP \F\ RA Endo \F\  \F\ Tines \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5524 CapSure SP|
OBX|5|ST|DEV-0005^Serial Number|1|12358|
OBX|6|DT|DEV-0006^Implant Date|1|20060101|
OBX|7|ST|DEV-0007^Chamber Location|1|Atrium|
OBX|8|ST|DEV-0008^Location|1|Right Appendage|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0011^Access|1|Cephalic|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|N|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070129155819|||||||||<Provider>||||||20070129155819||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Unipolar \F\ IS-1 UNI \F\ CV Endo \F\  \F\  \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|4193 Attain OTW|
OBX|5|ST|DEV-0005^Serial Number|1|123456|
OBX|6|DT|DEV-0006^Implant Date|1|20060101|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Left Epicardial|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Unipolar|
OBX|11|ST|DEV-0011^Access|1|Left Thoracotomy|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|DEV3^Lead Device Observation|||20070129155819|||||||||<Provider>||||||20070129155819||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Quadripolar \F\ HV: DF-1 (two pins), S: IS-1 BI \F\ RV Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|6947 Sprint Quattro Secure|
OBX|5|ST|DEV-0005^Serial Number|1|123447|
OBX|6|DT|DEV-0006^Implant Date|1|20060101|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Apex|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|S/HV|
OBX|10|ST|DEV-0010^Polarity|1|Quadripolar|
OBX|11|ST|DEV-0011^Access|1|Cephalic|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|5||{<NewGuid>}|EVAL6^ICD (Clinic) Evaluation|||20070124163600|||||||||<Provider>||||||20070129155819||||||2364^Hale^^Irene^^^MD||||||Dana Fielding|
OBX|1|TS|EVAL-0001^Date of event|1|20070124163600|
OBX|2|ST|EVAL-0002^Event Type|1|Clinic|
OBX|3|ID|EVAL-0003^Cardio Voice|1|N|
OBX|4|ST|EVAL-0004^Operator|1|Dana Fielding|
OBX|5|ST|EVAL-0007^Event Commentary|1|Exported and routed for signature|
OBX|6|ST|EVAL-0014^Atrial Capture|1|Y|
OBX|7|ST|EVAL-0015^Atrial Sensing|1|Y|
OBX|8|ST|EVAL-0016^Ventricular Capture|1|Y|
OBX|9|ST|EVAL-0017^Ventricular Sensing|1|Y|
OBX|10|ST|EVAL-0018^Blood Pressure|1|140/70|
OBX|11|ST|EVAL-0019^Symptoms|1|light headed|
OBX|12|ST|EVAL-0020^Rhythm|1|Sinus|
OBX|13|ST|EVAL-0022^Eval Commentary|1|ICD Clinic Comments|
OBX|14|NM|TEL-0004^Test Charge Time|1|7.967|sec|
OBX|15|NM|TEL-0005^Test Charge Energy|1|35|j|
OBX|16|NM|TEL-0006^Last High Voltage Energy|1|35|v|
OBX|17|NM|TEL-0007^Last Hi Volt Chrg Time|1|7.967|sec|
OBX|18|NM|TEL-0009^Lead Impedance Left Vent|1|464|ohm|
OBX|19|NM|TEL-0010^Lead Impedance Right Vent|1|624|ohm|
OBX|20|NM|TEL-0013^Battery Voltage|1|3.19|v|
OBX|21|ST|TSEN-0001^Chamber|1|RA|
OBX|22|NM|TSEN-0002^Amplitude millivolts|1|2.5|mv|
OBX|23|ST|TSEN-0003^Polarity|1|B|
OBX|24|ID|TSEN-0004^Use For Graphing|1|Y|
OBX|25|ST|TSEN-0001^Chamber|2|RV|
OBX|26|NM|TSEN-0002^Amplitude millivolts|2|4|mv|
OBX|27|ST|TSEN-0003^Polarity|2|B|
OBX|28|ID|TSEN-0004^Use For Graphing|2|Y|
OBX|29|ST|TSEN-0001^Chamber|3|LV|
OBX|30|NM|TSEN-0002^Amplitude millivolts|3|5|mv|
OBX|31|ST|TSEN-0003^Polarity|3|B|
OBX|32|ID|TSEN-0004^Use For Graphing|3|Y|
OBX|33|ST|TCAP-0001^Chamber|1|RA|
OBX|34|NM|TCAP-0002^Amplitude|1|1.4|v|
OBX|35|ST|TCAP-0003^Duration|1|3|ms|
OBX|36|ST|TCAP-0004^Polarity|1|B|
OBX|37|ID|TCAP-0005^Use For Graphing|1|Y|
OBX|38|ST|TCAP-0001^Chamber|2|RV|
OBX|39|NM|TCAP-0002^Amplitude|2|2.8|v|
OBX|40|ST|TCAP-0003^Duration|2|4.1|ms|
OBX|41|ST|TCAP-0004^Polarity|2|B|
OBX|42|ID|TCAP-0005^Use For Graphing|2|Y|
OBX|43|ST|TCAP-0001^Chamber|3|LV|
OBX|44|NM|TCAP-0002^Amplitude|3|3.4|v|
OBX|45|ST|TCAP-0003^Duration|3|5.1|ms|
OBX|46|ST|TCAP-0004^Polarity|3|B|
OBX|47|ID|TCAP-0005^Use For Graphing|3|Y|
OBX|48|ST|DT-0001^Ventricular Fibrillation|1|2|
OBX|49|ST|DT-0002^Fast Vent Tachycardia|1|0|
OBX|50|ST|DT-0003^Slow Vent Tachycardia|1|0|
OBX|51|ST|DT-0004^Very Slow Vent Tachy|1|0|
OBX|52|ST|DT-0005^Atrial Fibrillation|1|0|
OBX|53|ST|DT-0007^Atrial Tachycardia|1|0|
OBX|54|ST|DT-0009^Non Sus. Ventr Detect|1|5|
OBX|55|ST|DT-0012^Shocks Delivered Vent|1|2|
OBX|56|ST|DT-0014^Shocks Aborted Vent|1|0|
OBX|57|ST|DT-0018^Percent Pacing Ventricular|1|67.23|pct|
OBX|58|ST|DT-0019^Percent Pacing Atrial|1|0.00|pct|
OBX|59|ST|TOT-0001^Shocks Delivered|1|4|
OBX|60|ST|TOT-0002^Shocks Aborted|1|0|
OBX|61|TS|TOT-0006^Counters Cleared Date|1|20060830000000|
OBX|62|TS|EPH-0001^Last Interrogated|1|20070117110500|
OBX|63|TS|EPH-0002^Last Cleared Date|1|20060830104600|
OBX|64|ST|EP-0001^Episode Type|1|VT/VF|
OBX|65|NM|EP-0002^EpisodeID|1|9|
OBX|66|ST|EPD-0001^Field Name|1.1|Date/Time|
OBX|67|ST|EPD-0002^Field Value|1.1|12/27/2006 08:13 am|
OBX|68|ST|EPD-0001^Field Name|1.2|Type|
OBX|69|ST|EPD-0002^Field Value|1.2|VF|
OBX|70|ST|EPD-0001^Field Name|1.3|Duration|
OBX|71|ST|EPD-0002^Field Value|1.3|15 Sec|
OBX|72|ST|EPD-0001^Field Name|1.4|Pre Detection Duration|
OBX|73|ST|EPD-0002^Field Value|1.4|5 Sec|
OBX|74|ST|EPD-0001^Field Name|1.5|Post Detection Duration|
OBX|75|ST|EPD-0002^Field Value|1.5|10 Sec|
OBX|76|ST|EPD-0001^Field Name|1.6|Last Therapy|
OBX|77|ST|EPD-0002^Field Value|1.6|VF Rx1|
OBX|78|ST|EPD-0001^Field Name|1.7|Episode In Progress|
OBX|79|ST|EPD-0002^Field Value|1.7|false|
OBX|80|ST|EPD-0001^Field Name|1.8|Activity At Onset|
OBX|81|ST|EPD-0002^Field Value|1.8|Rest|
OBX|82|ST|EPD-0001^Field Name|1.9|Onset Criterion Result|
OBX|83|ST|EPD-0002^Field Value|1.9|Sudden Onset VT|
OBX|84|ST|EPD-0001^Field Name|1.10|First Therapy Type|
OBX|85|ST|EPD-0002^Field Value|1.10|VF|
OBX|86|ST|EPD-0001^Field Name|1.11|First Therapy Rx|
OBX|87|ST|EPD-0002^Field Value|1.11|1|
OBX|88|ST|EPD-0001^Field Name|1.12|First Therapy Id|
OBX|89|ST|EPD-0002^Field Value|1.12|Defib|
OBX|90|ST|EPD-0001^Field Name|1.13|First Therapy Last Sequence|
OBX|91|ST|EPD-0002^Field Value|1.13|3|
OBX|92|ST|EPD-0001^Field Name|1.14|Last Therapy Type|
OBX|93|ST|EPD-0002^Field Value|1.14|VF|
OBX|94|ST|EPD-0001^Field Name|1.15|Last Therapy Rx|
OBX|95|ST|EPD-0002^Field Value|1.15|1|
OBX|96|ST|EPD-0001^Field Name|1.16|Last Therapy Id|
OBX|97|ST|EPD-0002^Field Value|1.16|Defib|
OBX|98|ST|EPD-0001^Field Name|1.17|Last Therapy Last Sequence|
OBX|99|ST|EPD-0002^Field Value|1.17|3|
OBX|100|ST|EPD-0001^Field Name|1.18|V Median Cycle|
OBX|101|ST|EPD-0002^Field Value|1.18|290|
OBX|102|ST|EPD-0001^Field Name|1.19|Onset Reset VT Count|
OBX|103|ST|EPD-0002^Field Value|1.19|No|
OBX|104|ST|EPD-0001^Field Name|1.20|ATAF Onset Met During Episode|
OBX|105|ST|EPD-0002^Field Value|1.20|No|
OBX|106|ST|EPD-0001^Field Name|1.21|Spontaneous Episode|
OBX|107|ST|EPD-0002^Field Value|1.21|Yes|
OBX|108|ST|EPD-0001^Field Name|1.22|Patient Queries Detected|
OBX|109|ST|EPD-0002^Field Value|1.22|No|
OBX|110|ST|EPD-0001^Field Name|1.23|Number Of ATP Therapies Delivered|
OBX|111|ST|EPD-0002^Field Value|1.23|1|
OBX|112|ST|EPD-0001^Field Name|1.24|V. Average Cycle(ms)|
OBX|113|ST|EPD-0002^Field Value|1.24|270|
OBX|114|ST|EPD-0001^Field Name|1.25|V Min Median Cycle|
OBX|115|ST|EPD-0002^Field Value|1.25|290|
OBX|116|ST|EPD-0001^Field Name|1.26|Minimum Sensor Interval|
OBX|117|ST|EPD-0002^Field Value|1.26|860|
OBX|118|ST|EPD-0001^Field Name|1.27|Therapy Summaries Valid|
OBX|119|ST|EPD-0002^Field Value|1.27|Yes|
OBX|120|ST|EPD-0001^Field Name|1.28|ATP While Charging Enable Status|
OBX|121|ST|EPD-0002^Field Value|1.28|atp During Charging Enabled|
OBX|122|ST|EPD-0001^Field Name|1.29|ATP While Charging Auto Update Due To Efficacy|
OBX|123|ST|EPD-0002^Field Value|1.29|No|
OBX|124|ST|EPD-0001^Field Name|1.30|ATP While Charging Shock Delivered|
OBX|125|ST|EPD-0002^Field Value|1.30|Yes|
OBX|126|ST|EPD-0001^Field Name|1.31|ATP While Charging - During Charging Delivered|
OBX|127|ST|EPD-0002^Field Value|1.31|Yes|
OBX|128|ST|EPD-0001^Field Name|1.32|ATP While Charging - Before Charging Delivered|
OBX|129|ST|EPD-0002^Field Value|1.32|No|
OBX|130|ST|EPD-0001^Field Name|1.33|ATP While Charging Therapy Successful|
OBX|131|ST|EPD-0002^Field Value|1.33|No|
OBX|132|ST|EPD-0001^Field Name|1.34|Programmed Energy Of First Shock|
OBX|133|ST|EPD-0002^Field Value|1.34|35|
OBX|134|ST|EPD-0001^Field Name|1.35|ATAF Onset Met At Detection|
OBX|135|ST|EPD-0002^Field Value|1.35|No|
OBX|136|ST|EPD-0001^Field Name|1.36|At Af Rejection Counter|
OBX|137|ST|EPD-0002^Field Value|1.36|0|
OBX|138|ST|EPD-0001^Field Name|1.37|Auto RX Aborted Due To Charge Time Out|
OBX|139|ST|EPD-0002^Field Value|1.37|No|
OBX|140|ST|EPD-0001^Field Name|1.38|Auto RX With Remaining Sequences Skipped|
OBX|141|ST|EPD-0002^Field Value|1.38|No|
OBX|142|ST|EPD-0001^Field Name|1.39|ATP Therapy Skipped Due To Overdrive Pacing|
OBX|143|ST|EPD-0002^Field Value|1.39|No|
OBX|144|ST|EPD-0001^Field Name|1.40|CV Shocks Aborted During Episode|
OBX|145|ST|EPD-0002^Field Value|1.40|0|
OBX|146|ST|EPD-0001^Field Name|1.41|Defib Shock Aborted During Episode|
OBX|147|ST|EPD-0002^Field Value|1.41|No|
OBX|148|ST|EPD-0001^Field Name|1.42|High Rate Timeout Occurred During Episode|
OBX|149|ST|EPD-0002^Field Value|1.42|No|
OBX|150|ST|EPD-0001^Field Name|1.43|Last Therapy Efficacy|
OBX|151|ST|EPD-0002^Field Value|1.43|Successful|
OBX|152|ST|EPD-0001^Field Name|1.44|Stability High Value|
OBX|153|ST|EPD-0002^Field Value|1.44|40|
OBX|154|ST|EPD-0001^Field Name|1.45|Stability Low Value|
OBX|155|ST|EPD-0002^Field Value|1.45|20|
OBX|156|ST|EPD-0001^Field Name|1.46|Mode Switch Active After Initial Detection|
OBX|157|ST|EPD-0002^Field Value|1.46|No|
OBX|158|ST|EPD-0001^Field Name|1.47|Mode Switch Active Prior To Initial Detection|
OBX|159|ST|EPD-0002^Field Value|1.47|No|
OBX|160|ST|EPD-0001^Field Name|1.48|Monotonically Aggressive Therapies Enabled|
OBX|161|ST|EPD-0002^Field Value|1.48|No|
OBX|162|ST|EPD-0001^Field Name|1.49|Number Of Shocks Delivered|
OBX|163|ST|EPD-0002^Field Value|1.49|1|
OBX|164|ST|EPD-0001^Field Name|1.50|Other SVT Rejection Counter|
OBX|165|ST|EPD-0002^Field Value|1.50|0|
OBX|166|ST|EPD-0001^Field Name|1.51|Stability Met|
OBX|167|ST|EPD-0002^Field Value|1.51|No|
OBX|168|ST|EPD-0001^Field Name|1.52|Sinus Tach Rejection Counter|
OBX|169|ST|EPD-0002^Field Value|1.52|0|
OBX|170|ST|EPD-0001^Field Name|1.53|Therapy Aborted Due To User Intervention|
OBX|171|ST|EPD-0002^Field Value|1.53|No|
OBX|172|ST|EPD-0001^Field Name|1.54|Triggered Via Combined Count|
OBX|173|ST|EPD-0002^Field Value|1.54|No|
OBX|174|ST|EPD-0001^Field Name|1.55|VT Episode Accelerated To VF|
OBX|175|ST|EPD-0002^Field Value|1.55|No|
OBX|176|ST|EPD-0001^Field Name|1.56|Wavelet Rejection Counter|
OBX|177|ST|EPD-0002^Field Value|1.56|0|
OBX|178|ST|EP-0001^Episode Type|2|VT/VF|
OBX|179|NM|EP-0002^EpisodeID|2|6|
OBX|180|ST|EPD-0001^Field Name|2.1|Date/Time|
OBX|181|ST|EPD-0002^Field Value|2.1|12/27/2006 06:19 am|
OBX|182|ST|EPD-0001^Field Name|2.2|Type|
OBX|183|ST|EPD-0002^Field Value|2.2|VF|
OBX|184|ST|EPD-0001^Field Name|2.3|Duration|
OBX|185|ST|EPD-0002^Field Value|2.3|15 Sec|
OBX|186|ST|EPD-0001^Field Name|2.4|Pre Detection Duration|
OBX|187|ST|EPD-0002^Field Value|2.4|4 Sec|
OBX|188|ST|EPD-0001^Field Name|2.5|Post Detection Duration|
OBX|189|ST|EPD-0002^Field Value|2.5|11 Sec|
OBX|190|ST|EPD-0001^Field Name|2.6|Last Therapy|
OBX|191|ST|EPD-0002^Field Value|2.6|VF Rx1|
OBX|192|ST|EPD-0001^Field Name|2.7|Episode In Progress|
OBX|193|ST|EPD-0002^Field Value|2.7|false|
OBX|194|ST|EPD-0001^Field Name|2.8|Activity At Onset|
OBX|195|ST|EPD-0002^Field Value|2.8|Rest|
OBX|196|ST|EPD-0001^Field Name|2.9|Onset Criterion Result|
OBX|197|ST|EPD-0002^Field Value|2.9|Sudden Onset VT|
OBX|198|ST|EPD-0001^Field Name|2.10|First Therapy Type|
OBX|199|ST|EPD-0002^Field Value|2.10|VF|
OBX|200|ST|EPD-0001^Field Name|2.11|First Therapy Rx|
OBX|201|ST|EPD-0002^Field Value|2.11|1|
OBX|202|ST|EPD-0001^Field Name|2.12|First Therapy Id|
OBX|203|ST|EPD-0002^Field Value|2.12|Defib|
OBX|204|ST|EPD-0001^Field Name|2.13|First Therapy Last Sequence|
OBX|205|ST|EPD-0002^Field Value|2.13|3|
OBX|206|ST|EPD-0001^Field Name|2.14|Last Therapy Type|
OBX|207|ST|EPD-0002^Field Value|2.14|VF|
OBX|208|ST|EPD-0001^Field Name|2.15|Last Therapy Rx|
OBX|209|ST|EPD-0002^Field Value|2.15|1|
OBX|210|ST|EPD-0001^Field Name|2.16|Last Therapy Id|
OBX|211|ST|EPD-0002^Field Value|2.16|Defib|
OBX|212|ST|EPD-0001^Field Name|2.17|Last Therapy Last Sequence|
OBX|213|ST|EPD-0002^Field Value|2.17|3|
OBX|214|ST|EPD-0001^Field Name|2.18|V Median Cycle|
OBX|215|ST|EPD-0002^Field Value|2.18|280|
OBX|216|ST|EPD-0001^Field Name|2.19|Onset Reset VT Count|
OBX|217|ST|EPD-0002^Field Value|2.19|No|
OBX|218|ST|EPD-0001^Field Name|2.20|ATAF Onset Met During Episode|
OBX|219|ST|EPD-0002^Field Value|2.20|No|
OBX|220|ST|EPD-0001^Field Name|2.21|Spontaneous Episode|
OBX|221|ST|EPD-0002^Field Value|2.21|Yes|
OBX|222|ST|EPD-0001^Field Name|2.22|Patient Queries Detected|
OBX|223|ST|EPD-0002^Field Value|2.22|No|
OBX|224|ST|EPD-0001^Field Name|2.23|Number Of ATP Therapies Delivered|
OBX|225|ST|EPD-0002^Field Value|2.23|1|
OBX|226|ST|EPD-0001^Field Name|2.24|V. Average Cycle(ms)|
OBX|227|ST|EPD-0002^Field Value|2.24|290|
OBX|228|ST|EPD-0001^Field Name|2.25|V Min Median Cycle|
OBX|229|ST|EPD-0002^Field Value|2.25|280|
OBX|230|ST|EPD-0001^Field Name|2.26|Minimum Sensor Interval|
OBX|231|ST|EPD-0002^Field Value|2.26|860|
OBX|232|ST|EPD-0001^Field Name|2.27|Therapy Summaries Valid|
OBX|233|ST|EPD-0002^Field Value|2.27|Yes|
OBX|234|ST|EPD-0001^Field Name|2.28|ATP While Charging Enable Status|
OBX|235|ST|EPD-0002^Field Value|2.28|atp During Charging Enabled|
OBX|236|ST|EPD-0001^Field Name|2.29|ATP While Charging Auto Update Due To Efficacy|
OBX|237|ST|EPD-0002^Field Value|2.29|No|
OBX|238|ST|EPD-0001^Field Name|2.30|ATP While Charging Shock Delivered|
OBX|239|ST|EPD-0002^Field Value|2.30|Yes|
OBX|240|ST|EPD-0001^Field Name|2.31|ATP While Charging - During Charging Delivered|
OBX|241|ST|EPD-0002^Field Value|2.31|Yes|
OBX|242|ST|EPD-0001^Field Name|2.32|ATP While Charging - Before Charging Delivered|
OBX|243|ST|EPD-0002^Field Value|2.32|No|
OBX|244|ST|EPD-0001^Field Name|2.33|ATP While Charging Therapy Successful|
OBX|245|ST|EPD-0002^Field Value|2.33|No|
OBX|246|ST|EPD-0001^Field Name|2.34|Programmed Energy Of First Shock|
OBX|247|ST|EPD-0002^Field Value|2.34|35|
OBX|248|ST|EPD-0001^Field Name|2.35|ATAF Onset Met At Detection|
OBX|249|ST|EPD-0002^Field Value|2.35|No|
OBX|250|ST|EPD-0001^Field Name|2.36|At Af Rejection Counter|
OBX|251|ST|EPD-0002^Field Value|2.36|0|
OBX|252|ST|EPD-0001^Field Name|2.37|Auto RX Aborted Due To Charge Time Out|
OBX|253|ST|EPD-0002^Field Value|2.37|No|
OBX|254|ST|EPD-0001^Field Name|2.38|Auto RX With Remaining Sequences Skipped|
OBX|255|ST|EPD-0002^Field Value|2.38|No|
OBX|256|ST|EPD-0001^Field Name|2.39|ATP Therapy Skipped Due To Overdrive Pacing|
OBX|257|ST|EPD-0002^Field Value|2.39|No|
OBX|258|ST|EPD-0001^Field Name|2.40|CV Shocks Aborted During Episode|
OBX|259|ST|EPD-0002^Field Value|2.40|0|
OBX|260|ST|EPD-0001^Field Name|2.41|Defib Shock Aborted During Episode|
OBX|261|ST|EPD-0002^Field Value|2.41|No|
OBX|262|ST|EPD-0001^Field Name|2.42|High Rate Timeout Occurred During Episode|
OBX|263|ST|EPD-0002^Field Value|2.42|No|
OBX|264|ST|EPD-0001^Field Name|2.43|Last Therapy Efficacy|
OBX|265|ST|EPD-0002^Field Value|2.43|Successful|
OBX|266|ST|EPD-0001^Field Name|2.44|Stability High Value|
OBX|267|ST|EPD-0002^Field Value|2.44|30|
OBX|268|ST|EPD-0001^Field Name|2.45|Stability Low Value|
OBX|269|ST|EPD-0002^Field Value|2.45|10|
OBX|270|ST|EPD-0001^Field Name|2.46|Mode Switch Active After Initial Detection|
OBX|271|ST|EPD-0002^Field Value|2.46|No|
OBX|272|ST|EPD-0001^Field Name|2.47|Mode Switch Active Prior To Initial Detection|
OBX|273|ST|EPD-0002^Field Value|2.47|No|
OBX|274|ST|EPD-0001^Field Name|2.48|Monotonically Aggressive Therapies Enabled|
OBX|275|ST|EPD-0002^Field Value|2.48|No|
OBX|276|ST|EPD-0001^Field Name|2.49|Number Of Shocks Delivered|
OBX|277|ST|EPD-0002^Field Value|2.49|1|
OBX|278|ST|EPD-0001^Field Name|2.50|Other SVT Rejection Counter|
OBX|279|ST|EPD-0002^Field Value|2.50|0|
OBX|280|ST|EPD-0001^Field Name|2.51|Stability Met|
OBX|281|ST|EPD-0002^Field Value|2.51|No|
OBX|282|ST|EPD-0001^Field Name|2.52|Sinus Tach Rejection Counter|
OBX|283|ST|EPD-0002^Field Value|2.52|0|
OBX|284|ST|EPD-0001^Field Name|2.53|Therapy Aborted Due To User Intervention|
OBX|285|ST|EPD-0002^Field Value|2.53|No|
OBX|286|ST|EPD-0001^Field Name|2.54|Triggered Via Combined Count|
OBX|287|ST|EPD-0002^Field Value|2.54|No|
OBX|288|ST|EPD-0001^Field Name|2.55|VT Episode Accelerated To VF|
OBX|289|ST|EPD-0002^Field Value|2.55|No|
OBX|290|ST|EPD-0001^Field Name|2.56|Wavelet Rejection Counter|
OBX|291|ST|EPD-0002^Field Value|2.56|0|
OBX|292|ST|EP-0001^Episode Type|3|SVT/NST|
OBX|293|NM|EP-0002^EpisodeID|3|10|
OBX|294|ST|EPD-0001^Field Name|3.1|Date/Time|
OBX|295|ST|EPD-0002^Field Value|3.1|01/03/2007 02:34 am|
OBX|296|ST|EPD-0001^Field Name|3.2|Type|
OBX|297|ST|EPD-0002^Field Value|3.2|NonSustainedVT|
OBX|298|ST|EPD-0001^Field Name|3.3|Duration|
OBX|299|ST|EPD-0002^Field Value|3.3|1 Sec|
OBX|300|ST|EPD-0001^Field Name|3.4|Reason|
OBX|301|ST|EPD-0002^Field Value|3.4|Non-Sustained|
OBX|302|ST|EPD-0001^Field Name|3.5|Episode In Progress|
OBX|303|ST|EPD-0002^Field Value|3.5|false|
OBX|304|ST|EPD-0001^Field Name|3.6|Activity At Onset|
OBX|305|ST|EPD-0002^Field Value|3.6|Rest|
OBX|306|ST|EPD-0001^Field Name|3.7|V Median Cycle|
OBX|307|ST|EPD-0002^Field Value|3.7|380|
OBX|308|ST|EPD-0001^Field Name|3.8|ATAF Onset Met During Episode|
OBX|309|ST|EPD-0002^Field Value|3.8|No|
OBX|310|ST|EPD-0001^Field Name|3.9|Spontaneous Episode|
OBX|311|ST|EPD-0002^Field Value|3.9|Yes|
OBX|312|ST|EPD-0001^Field Name|3.10|Patient Queries Detected|
OBX|313|ST|EPD-0002^Field Value|3.10|No|
OBX|314|ST|EPD-0001^Field Name|3.11|Number Of Beats|
OBX|315|ST|EPD-0002^Field Value|3.11|6|
OBX|316|ST|EPD-0001^Field Name|3.12|V. Average Cycle(ms)|
OBX|317|ST|EPD-0002^Field Value|3.12|320|
OBX|318|ST|EPD-0001^Field Name|3.13|V Min Median Cycle|
OBX|319|ST|EPD-0002^Field Value|3.13|380|
OBX|320|ST|EPD-0001^Field Name|3.14|Minimum Sensor Interval|
OBX|321|ST|EPD-0002^Field Value|3.14|860|
OBX|322|ST|EP-0001^Episode Type|4|SVT/NST|
OBX|323|NM|EP-0002^EpisodeID|4|8|
OBX|324|ST|EPD-0001^Field Name|4.1|Date/Time|
OBX|325|ST|EPD-0002^Field Value|4.1|12/27/2006 07:00 am|
OBX|326|ST|EPD-0001^Field Name|4.2|Type|
OBX|327|ST|EPD-0002^Field Value|4.2|NonSustainedVT|
OBX|328|ST|EPD-0001^Field Name|4.3|Duration|
OBX|329|ST|EPD-0002^Field Value|4.3|1 Sec|
OBX|330|ST|EPD-0001^Field Name|4.4|Reason|
OBX|331|ST|EPD-0002^Field Value|4.4|Non-Sustained|
OBX|332|ST|EPD-0001^Field Name|4.5|Episode In Progress|
OBX|333|ST|EPD-0002^Field Value|4.5|false|
OBX|334|ST|EPD-0001^Field Name|4.6|Activity At Onset|
OBX|335|ST|EPD-0002^Field Value|4.6|Rest|
OBX|336|ST|EPD-0001^Field Name|4.7|V Median Cycle|
OBX|337|ST|EPD-0002^Field Value|4.7|360|
OBX|338|ST|EPD-0001^Field Name|4.8|ATAF Onset Met During Episode|
OBX|339|ST|EPD-0002^Field Value|4.8|No|
OBX|340|ST|EPD-0001^Field Name|4.9|Spontaneous Episode|
OBX|341|ST|EPD-0002^Field Value|4.9|Yes|
OBX|342|ST|EPD-0001^Field Name|4.10|Patient Queries Detected|
OBX|343|ST|EPD-0002^Field Value|4.10|No|
OBX|344|ST|EPD-0001^Field Name|4.11|Number Of Beats|
OBX|345|ST|EPD-0002^Field Value|4.11|6|
OBX|346|ST|EPD-0001^Field Name|4.12|V. Average Cycle(ms)|
OBX|347|ST|EPD-0002^Field Value|4.12|275|
OBX|348|ST|EPD-0001^Field Name|4.13|V Min Median Cycle|
OBX|349|ST|EPD-0002^Field Value|4.13|360|
OBX|350|ST|EPD-0001^Field Name|4.14|Minimum Sensor Interval|
OBX|351|ST|EPD-0002^Field Value|4.14|860|
OBX|352|ST|EP-0001^Episode Type|5|SVT/NST|
OBX|353|NM|EP-0002^EpisodeID|5|7|
OBX|354|ST|EPD-0001^Field Name|5.1|Date/Time|
OBX|355|ST|EPD-0002^Field Value|5.1|12/27/2006 06:53 am|
OBX|356|ST|EPD-0001^Field Name|5.2|Type|
OBX|357|ST|EPD-0002^Field Value|5.2|NonSustainedVT|
OBX|358|ST|EPD-0001^Field Name|5.3|Duration|
OBX|359|ST|EPD-0002^Field Value|5.3|1 Sec|
OBX|360|ST|EPD-0001^Field Name|5.4|Reason|
OBX|361|ST|EPD-0002^Field Value|5.4|Non-Sustained|
OBX|362|ST|EPD-0001^Field Name|5.5|Episode In Progress|
OBX|363|ST|EPD-0002^Field Value|5.5|false|
OBX|364|ST|EPD-0001^Field Name|5.6|Activity At Onset|
OBX|365|ST|EPD-0002^Field Value|5.6|Rest|
OBX|366|ST|EPD-0001^Field Name|5.7|V Median Cycle|
OBX|367|ST|EPD-0002^Field Value|5.7|550|
OBX|368|ST|EPD-0001^Field Name|5.8|ATAF Onset Met During Episode|
OBX|369|ST|EPD-0002^Field Value|5.8|No|
OBX|370|ST|EPD-0001^Field Name|5.9|Spontaneous Episode|
OBX|371|ST|EPD-0002^Field Value|5.9|Yes|
OBX|372|ST|EPD-0001^Field Name|5.10|Patient Queries Detected|
OBX|373|ST|EPD-0002^Field Value|5.10|No|
OBX|374|ST|EPD-0001^Field Name|5.11|Number Of Beats|
OBX|375|ST|EPD-0002^Field Value|5.11|5|
OBX|376|ST|EPD-0001^Field Name|5.12|V. Average Cycle(ms)|
OBX|377|ST|EPD-0002^Field Value|5.12|250|
OBX|378|ST|EPD-0001^Field Name|5.13|V Min Median Cycle|
OBX|379|ST|EPD-0002^Field Value|5.13|550|
OBX|380|ST|EPD-0001^Field Name|5.14|Minimum Sensor Interval|
OBX|381|ST|EPD-0002^Field Value|5.14|860|
OBX|382|ST|EP-0001^Episode Type|6|SVT/NST|
OBX|383|NM|EP-0002^EpisodeID|6|5|
OBX|384|ST|EPD-0001^Field Name|6.1|Date/Time|
OBX|385|ST|EPD-0002^Field Value|6.1|12/27/2006 04:08 am|
OBX|386|ST|EPD-0001^Field Name|6.2|Type|
OBX|387|ST|EPD-0002^Field Value|6.2|NonSustainedVT|
OBX|388|ST|EPD-0001^Field Name|6.3|Duration|
OBX|389|ST|EPD-0002^Field Value|6.3|3 Sec|
OBX|390|ST|EPD-0001^Field Name|6.4|Reason|
OBX|391|ST|EPD-0002^Field Value|6.4|Non-Sustained|
OBX|392|ST|EPD-0001^Field Name|6.5|Episode In Progress|
OBX|393|ST|EPD-0002^Field Value|6.5|false|
OBX|394|ST|EPD-0001^Field Name|6.6|Activity At Onset|
OBX|395|ST|EPD-0002^Field Value|6.6|Rest|
OBX|396|ST|EPD-0001^Field Name|6.7|V Median Cycle|
OBX|397|ST|EPD-0002^Field Value|6.7|310|
OBX|398|ST|EPD-0001^Field Name|6.8|ATAF Onset Met During Episode|
OBX|399|ST|EPD-0002^Field Value|6.8|No|
OBX|400|ST|EPD-0001^Field Name|6.9|Spontaneous Episode|
OBX|401|ST|EPD-0002^Field Value|6.9|Yes|
OBX|402|ST|EPD-0001^Field Name|6.10|Patient Queries Detected|
OBX|403|ST|EPD-0002^Field Value|6.10|No|
OBX|404|ST|EPD-0001^Field Name|6.11|Number Of Beats|
OBX|405|ST|EPD-0002^Field Value|6.11|9|
OBX|406|ST|EPD-0001^Field Name|6.12|V. Average Cycle(ms)|
OBX|407|ST|EPD-0002^Field Value|6.12|308|
OBX|408|ST|EPD-0001^Field Name|6.13|V Min Median Cycle|
OBX|409|ST|EPD-0002^Field Value|6.13|310|
OBX|410|ST|EPD-0001^Field Name|6.14|Minimum Sensor Interval|
OBX|411|ST|EPD-0002^Field Value|6.14|860|
OBX|412|ST|EP-0001^Episode Type|7|SVT/NST|
OBX|413|NM|EP-0002^EpisodeID|7|4|
OBX|414|ST|EPD-0001^Field Name|7.1|Date/Time|
OBX|415|ST|EPD-0002^Field Value|7.1|12/27/2006 12:30 am|
OBX|416|ST|EPD-0001^Field Name|7.2|Type|
OBX|417|ST|EPD-0002^Field Value|7.2|NonSustainedVT|
OBX|418|ST|EPD-0001^Field Name|7.3|Duration|
OBX|419|ST|EPD-0002^Field Value|7.3|3 Sec|
OBX|420|ST|EPD-0001^Field Name|7.4|Reason|
OBX|421|ST|EPD-0002^Field Value|7.4|Non-Sustained|
OBX|422|ST|EPD-0001^Field Name|7.5|Episode In Progress|
OBX|423|ST|EPD-0002^Field Value|7.5|false|
OBX|424|ST|EPD-0001^Field Name|7.6|Activity At Onset|
OBX|425|ST|EPD-0002^Field Value|7.6|Rest|
OBX|426|ST|EPD-0001^Field Name|7.7|V Median Cycle|
OBX|427|ST|EPD-0002^Field Value|7.7|290|
OBX|428|ST|EPD-0001^Field Name|7.8|ATAF Onset Met During Episode|
OBX|429|ST|EPD-0002^Field Value|7.8|No|
OBX|430|ST|EPD-0001^Field Name|7.9|Spontaneous Episode|
OBX|431|ST|EPD-0002^Field Value|7.9|Yes|
OBX|432|ST|EPD-0001^Field Name|7.10|Patient Queries Detected|
OBX|433|ST|EPD-0002^Field Value|7.10|No|
OBX|434|ST|EPD-0001^Field Name|7.11|Number Of Beats|
OBX|435|ST|EPD-0002^Field Value|7.11|15|
OBX|436|ST|EPD-0001^Field Name|7.12|V. Average Cycle(ms)|
OBX|437|ST|EPD-0002^Field Value|7.12|280|
OBX|438|ST|EPD-0001^Field Name|7.13|V Min Median Cycle|
OBX|439|ST|EPD-0002^Field Value|7.13|270|
OBX|440|ST|EPD-0001^Field Name|7.14|Minimum Sensor Interval|
OBX|441|ST|EPD-0002^Field Value|7.14|860|
OBX|442|ST|BRDY-0001^Pacing Mode|1|VVI|
OBX|443|NM|BRDY-0002^Lower Rate|1|70|bpm|
OBX|444|NM|BRDY-0003^Tracking Rate|1|120|bpm|
OBX|445|NM|BRDY-0004^Max Sensor Rate|1|120|bpm|
OBX|446|NM|BRDY-0005^Hysteresis Rate|1|40/on|bpm|
OBX|447|ST|BRDY-0007^PMT Intervention|1|On|
OBX|448|ST|BRDY-0008^PVC Intervention|1|On|
OBX|449|ST|BRDY-0009^Dependency|1|No|
OBX|450|ST|BRDY-0010^Notes|1|MVP Off|
OBX|451|ST|BSEN-0001^Chamber|1|RA|
OBX|452|NM|BSEN-0002^Amplitude|1|0.3|mv|
OBX|453|ST|BSEN-0003^Polarity|1|B|
OBX|454|NM|BSEN-0004^Refractory Period|1|40|ms|
OBX|455|NM|BSEN-0005^Blanking Period|1|150|ms|
OBX|456|ST|BSEN-0001^Chamber|2|RV|
OBX|457|NM|BSEN-0002^Amplitude|2|0.3|mv|
OBX|458|ST|BSEN-0003^Polarity|2|B|
OBX|459|NM|BSEN-0004^Refractory Period|2|70|ms|
OBX|460|NM|BSEN-0005^Blanking Period|2|200|ms|
OBX|461|ST|BSEN-0001^Chamber|3|LV|
OBX|462|NM|BSEN-0002^Amplitude|3|.5|mv|
OBX|463|ST|BSEN-0003^Polarity|3|B|
OBX|464|NM|BSEN-0004^Refractory Period|3|60|ms|
OBX|465|NM|BSEN-0005^Blanking Period|3|300|ms|
OBX|466|ST|BPAC-0001^Chamber|1|RA|
OBX|467|NM|BPAC-0002^Amplitude|1|1.7|v|
OBX|468|NM|BPAC-0003^Pulse Width|1|.8|ms|
OBX|469|ST|BPAC-0004^Polarity|1|B|
OBX|470|ST|BPAC-0001^Chamber|2|RV|
OBX|471|NM|BPAC-0002^Amplitude|2|2.5|v|
OBX|472|NM|BPAC-0003^Pulse Width|2|0.4|ms|
OBX|473|ST|BPAC-0004^Polarity|2|B|
OBX|474|ST|BPAC-0001^Chamber|3|LV|
OBX|475|NM|BPAC-0002^Amplitude|3|3|v|
OBX|476|NM|BPAC-0003^Pulse Width|3|0.4|ms|
OBX|477|ST|BPAC-0004^Polarity|3|B|
OBX|478|ST|BMOD-0001^Threshold|1|Medium|
OBX|479|ST|BMOD-0002^Slope|1|7|
OBX|480|ST|BMOD-0003^Acceleration Reaction|1|15 minute|
OBX|481|ST|BMOD-0004^Deceleration Recovery|1|3sec|
OBX|482|NM|BMOD-0005^ADL Rate|1|on|bpm|
OBX|483|NM|BAVD-0001^Sensed AV Delay|1|150|ms|
OBX|484|NM|BAVD-0002^Paced AV Delay|1|200|ms|
OBX|485|ST|BAVD-0003^Adaptive AVDelay Status|1|On|
OBX|486|NM|BAVD-0004^Adaptive Rate Minimum|1|80|bpm|
OBX|487|NM|BAVD-0005^Adaptive Rate Maximum|1|115|bpm|
OBX|488|NM|BAVD-0006^Adaptive Sensed Minumum|1|160|ms|
OBX|489|NM|BAVD-0007^Adaptive Paced Minimum|1|140|ms|
OBX|490|NM|BAVD-0008^VVDelay|1|170|ms|
OBX|491|NM|BAMS-0001^Rate|1|150|bpm|
OBX|492|NM|BAMS-0002^Duration|1|140|ms|
OBX|493|NM|BAMS-0003^Fallback Rate|1|111|bpm|
OBX|494|ST|TACH-0001^Detection Status Ventricular|1|2 - Zone|
OBX|495|ST|TACH-0002^Detection Status Atrial|1|1 - Zone|
OBX|496|ST|TACH-0003^Therapy Status Ventricular|1|Enabled|
OBX|497|ST|TACH-0004^Therapy Status Atrial|1|Disabled|
OBX|498|ST|TACH-0005^Commentary|1|ATP During Charging: Deliver ATP if last 8 R-R>=240ms, Burst, Pulses=8, R-S1=88%, Decrement=10ms, ChargeSaver=On(1 episodes), SmartMode=On|
OBX|499|ST|TVF-0001^Zone Type|1|VF|
OBX|500|ST|TVF-0002^Therapy Configuration|1|6 Shocks|
OBX|501|NM|TVF-0003^Detection Interval|1|320|ms|
OBX|502|ST|TVF-0004^Detection Duration|1|18/24 beats|
OBX|503|ST|TVF-0005^Redetection Duration|1|12/16 beats|
OBX|504|ID|TVF-0006^Committed|1|N|
OBX|505|NM|TVFS-0001^Shock Therapy Number|1.1|1|
OBX|506|ID|TVFS-0002^Status|1.1|Y|
OBX|507|NM|TVFS-0003^Shock Energy|1.1|35|j|
OBX|508|ST|TVFS-0004^Waveform|1.1|Biphasic|
OBX|509|NM|TVFS-0005^Pulse Width Positive|1.1|5|ms|
OBX|510|NM|TVFS-0006^Pulse Width Negative|1.1|2|ms|
OBX|511|ST|TVFS-0007^Pathway|1.1|AX>B|
OBX|512|NM|TVFS-0001^Shock Therapy Number|1.2|2|
OBX|513|ID|TVFS-0002^Status|1.2|Y|
OBX|514|NM|TVFS-0003^Shock Energy|1.2|35|j|
OBX|515|ST|TVFS-0004^Waveform|1.2|Biphasic|
OBX|516|ST|TVFS-0007^Pathway|1.2|AX>B|
OBX|517|NM|TVFS-0001^Shock Therapy Number|1.3|3|
OBX|518|ID|TVFS-0002^Status|1.3|Y|
OBX|519|NM|TVFS-0003^Shock Energy|1.3|35|j|
OBX|520|ST|TVFS-0004^Waveform|1.3|Biphasic|
OBX|521|ST|TVFS-0007^Pathway|1.3|AX>B|
OBX|522|NM|TVFS-0001^Shock Therapy Number|1.4|4|
OBX|523|ID|TVFS-0002^Status|1.4|Y|
OBX|524|NM|TVFS-0003^Shock Energy|1.4|35|j|
OBX|525|ST|TVFS-0004^Waveform|1.4|Biphasic|
OBX|526|ST|TVFS-0007^Pathway|1.4|AX>B|
OBX|527|NM|TVFS-0001^Shock Therapy Number|1.5|5|
OBX|528|ID|TVFS-0002^Status|1.5|Y|
OBX|529|NM|TVFS-0003^Shock Energy|1.5|35|j|
OBX|530|ST|TVFS-0004^Waveform|1.5|Biphasic|
OBX|531|ST|TVFS-0007^Pathway|1.5|AX>B|
OBX|532|NM|TVFS-0001^Shock Therapy Number|1.6|6|
OBX|533|ID|TVFS-0002^Status|1.6|Y|
OBX|534|NM|TVFS-0003^Shock Energy|1.6|35|j|
OBX|535|ST|TVFS-0004^Waveform|1.6|Biphasic|
OBX|536|ST|TVFS-0007^Pathway|1.6|B>AX|
OBX|537|ST|TZON-0001^Zone Type|1|FastVT|
OBX|538|ST|TZON-0002^Therapy Configuration|1|Disabled|
OBX|539|NM|TZON-0008^EHR SRD Duration|1|Off|ms|
OBX|540|ST|TZON-0010^Rate Stability Criteria|1|Off|ms|
OBX|541|NM|TZAT-0001^ATP Therapy Number|1.1|1|
OBX|542|ID|TZAT-0002^Status|1.1|N|
OBX|543|NM|TZAT-0012^Minimum Burst Cycle Length|1.1|200|ms|
OBX|544|ID|TZAT-0018^Smart Mode|1.1|N|
OBX|545|NM|TZAT-0019^Output Amplitude|1.1|8|v|
OBX|546|NM|TZAT-0020^Output Duration|1.1|1.5|ms|
OBX|547|NM|TZST-0001^Shock Therapy Number|1.2|2|
OBX|548|ID|TZST-0002^Status|1.2|N|
OBX|549|NM|TZST-0001^Shock Therapy Number|1.3|3|
OBX|550|ID|TZST-0002^Status|1.3|N|
OBX|551|NM|TZST-0001^Shock Therapy Number|1.4|4|
OBX|552|ID|TZST-0002^Status|1.4|N|
OBX|553|NM|TZST-0001^Shock Therapy Number|1.5|5|
OBX|554|ID|TZST-0002^Status|1.5|N|
OBX|555|NM|TZST-0001^Shock Therapy Number|1.6|6|
OBX|556|ID|TZST-0002^Status|1.6|N|
OBX|557|ST|TZON-0001^Zone Type|2|SlowVT|
OBX|558|ST|TZON-0002^Therapy Configuration|2|Disabled|
OBX|559|NM|TZON-0003^Detection Interval|2|400|ms|
OBX|560|ST|TZON-0004^Detection Duration|2|16 beats|
OBX|561|ST|TZON-0005^Redetection Duration|2|12 beats|
OBX|562|NM|TZON-0008^EHR SRD Duration|2|Off|ms|
OBX|563|ST|TZON-0010^Rate Stability Criteria|2|Off|ms|
OBX|564|NM|TZAT-0001^ATP Therapy Number|2.1|1|
OBX|565|ID|TZAT-0002^Status|2.1|N|
OBX|566|NM|TZAT-0012^Minimum Burst Cycle Length|2.1|200|ms|
OBX|567|ID|TZAT-0018^Smart Mode|2.1|N|
OBX|568|NM|TZAT-0019^Output Amplitude|2.1|8|v|
OBX|569|NM|TZAT-0020^Output Duration|2.1|1.5|ms|
OBX|570|NM|TZST-0001^Shock Therapy Number|2.2|2|
OBX|571|ID|TZST-0002^Status|2.2|N|
OBX|572|NM|TZST-0001^Shock Therapy Number|2.3|3|
OBX|573|ID|TZST-0002^Status|2.3|N|
OBX|574|NM|TZST-0001^Shock Therapy Number|2.4|4|
OBX|575|ID|TZST-0002^Status|2.4|N|
OBX|576|NM|TZST-0001^Shock Therapy Number|2.5|5|
OBX|577|ID|TZST-0002^Status|2.5|N|
OBX|578|NM|TZST-0001^Shock Therapy Number|2.6|6|
OBX|579|ID|TZST-0002^Status|2.6|N|
OBX|580|ST|TZON-0001^Zone Type|3|VSlowVT|
OBX|581|ST|TZON-0002^Therapy Configuration|3|Monitor|
OBX|582|NM|TZON-0003^Detection Interval|3|400|ms|
OBX|583|ST|TZON-0004^Detection Duration|3|20 beats|
OBX|584|NM|TZON-0008^EHR SRD Duration|3|Off|ms|";

            // Adds the patient for the ICD clinic message, with a given name matching its PID-5.
            // This is the first patient with PID-3 123456. The eleventh block adds a second one
            // under a different given name.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_ICD_Clinic", false);
            // This run has the densest evaluation. After the EVAL-, TEL-, TSEN- and TCAP- rows
            // come the DT- and TOT- counters, then seven episodes keyed by sub-ID. Episodes 1 and
            // 2 each have an EP-0001/EP-0002 pair plus 56 EPD name and value pairs (sub-IDs n.1 to
            // n.56), which is 114 rows each. Episodes 3 to 7 have 14 pairs each, which is 30 rows.
            // That gives 228 + 150 = 378 rows, OBX 64 to 441. Brady, tachy-zone and shock rows
            // fill OBX 442 to 584.
            RunAgent();
            // The expected count is now 3. This success also covers NM-typed rows whose value is
            // not a plain number, such as Hysteresis Rate 40/on, ADL Rate on and EHR SRD Duration
            // Off. It also covers shock items where only therapy 1.1 carries the two pulse-width
            // rows and 1.2 to 1.6 omit them.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // ICD implant message with six OBR groups: an ICD device observation with 17 OBX rows,
            // including patient commentary and energy units, three lead observations with 16 rows
            // each, a transmitter observation with 9 rows, and an EVAL7 evaluation with 423 rows.
            // PID-3 is 104, which the tenth message uses again with the same address line. PID-8
            // is empty, so this patient record has no sex value.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124165838.4082||ORU^R01|0e916e2e-905e-4dab-a640-d5b8b0885329|P|2.3.1|
PID|||104||<LastName>^ORU_R01_Paceart_ICD_Implant^N||<DOB>||||300 Example St^^Arden Valley^MN^55111||(555)010-0003|
OBR|1||{<NewGuid>}|DEV1^ICD Device Observation|||20070124165835|||||||||<Provider>||||||20070124165835|
OBX|1|CE|DEV-0001^Type|1|ICD^Implantable Cardiac Device|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|VVED \F\ HV: DF-1 (two ports), S: IS-1 BI (RV) IS-1 BI (RA) IS-1 BI (LV) \F\ Biphasic \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|7289 InSync II Marquis|
OBX|5|ST|DEV-0005^Serial Number|1|PVR402915H|
OBX|6|DT|DEV-0006^Implant Date|1|20030722|
OBX|7|ST|DEV-0008^Location|1|Left Chest|
OBX|8|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|9|ST|DEV-0019^Patient Commentary|1|implanted at St. Joes|
OBX|10|ID|DEV-0020^Bi-Ventricular|1|Y|
OBX|11|ID|DEV-0021^Remote Followup Enabled|1|Y|
OBX|12|NM|DEV-0023^Warranty|1|0|
OBX|13|NM|DEV-0026^EOL Charge Time|1|30|
OBX|14|NM|DEV-0027^EOL Voltage|1|2.55|
OBX|15|NM|DEV-0028^ERT Charge Time|1|16|
OBX|16|NM|DEV-0029^ERT Voltage|1|2.62|
OBX|17|ST|DEV-0030^Energy Units|1|j|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070124165835|||||||||<Provider>||||||20070124165835|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RA Endo \F\  \F\ Tines \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5524M CapSure SP|
OBX|5|ST|DEV-0005^Serial Number|1|LAV012334V|
OBX|6|DT|DEV-0006^Implant Date|1|19971122|
OBX|7|ST|DEV-0007^Chamber Location|1|Atrium|
OBX|8|ST|DEV-0008^Location|1|Right Appendage|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0011^Access|1|Subclavian|
OBX|12|ST|DEV-0012^Connect|1|Pacemaker|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|ST|DEV-0019^Patient Commentary|1|Implanted at St. Mary's|
OBX|16|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070124165835|||||||||<Provider>||||||20070124165835|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Quadripolar \F\ HV: DF-1 (two pins), S: IS-1 BI \F\ RV Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|6947 Sprint Quattro Secure|
OBX|5|ST|DEV-0005^Serial Number|1|TDG012557|
OBX|6|DT|DEV-0006^Implant Date|1|20011210|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Septum|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|S/HV|
OBX|10|ST|DEV-0010^Polarity|1|Quadripolar|
OBX|11|ST|DEV-0011^Access|1|Axillary|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|ST|DEV-0019^Patient Commentary|1|Implanted at St. Joes|
OBX|16|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|DEV3^Lead Device Observation|||20070124165835|||||||||<Provider>||||||20070124165835|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Unipolar \F\ IS-1 UNI \F\ CV Endo \F\  \F\  \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|4193 Attain OTW|
OBX|5|ST|DEV-0005^Serial Number|1|BAA123456|
OBX|6|DT|DEV-0006^Implant Date|1|20030722|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Left Apex|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Unipolar|
OBX|11|ST|DEV-0011^Access|1|Cephalic|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|ST|DEV-0019^Patient Commentary|1|Implanted at St. Joes|
OBX|16|NM|DEV-0023^Warranty|1|0|
OBR|5||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070124165835|||||||||<Provider>||||||20070124165835|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|For use witn Remote Follow-up Only|
OBX|4|ST|DEV-0004^Model|1|Carelink Monitor|
OBX|5|ST|DEV-0005^Serial Number|1|123456789|
OBX|6|DT|DEV-0031^Date Given|1|20030722|
OBX|7|NM|DEV-0032^Acquisition Speed|1|1|
OBX|8|ST|DEV-0033^Transmission Format|1|SingleLead|
OBX|9|NM|DEV-0034^Default Gain|1|1|
OBR|6||{<NewGuid>}|EVAL7^ICD (Implant) Evaluation|||20040407090600|||||||||<Provider>||||||20070124165835||||||||||||Dana Fielding|
OBX|1|TS|EVAL-0001^Date of event|1|20040407090600|
OBX|2|ST|EVAL-0002^Event Type|1|Implant|
OBX|3|ID|EVAL-0003^Cardio Voice|1|N|
OBX|4|ST|EVAL-0004^Operator|1|Dana Fielding|
OBX|5|ST|EVAL-0007^Event Commentary|1|report printed and routed for signature|
OBX|6|ST|EVAL-0014^Atrial Capture|1|Y|
OBX|7|ST|EVAL-0015^Atrial Sensing|1|Y|
OBX|8|ST|EVAL-0016^Ventricular Capture|1|Y|
OBX|9|ST|EVAL-0017^Ventricular Sensing|1|Y|
OBX|10|ST|EVAL-0018^Blood Pressure|1|60/190|
OBX|11|ST|EVAL-0019^Symptoms|1|shortness of breath, dizzy|
OBX|12|ST|EVAL-0020^Rhythm|1|Sinus|
OBX|13|ST|EVAL-0022^Eval Commentary|1|This is the ICD Implant Comments section.|
OBX|14|NM|TEL-0003^Min Volt During Charging|1|6|v|
OBX|15|NM|TEL-0004^Test Charge Time|1|2.5|sec|
OBX|16|NM|TEL-0005^Test Charge Energy|1|3|j|
OBX|17|NM|TEL-0006^Last High Voltage Energy|1|300|v|
OBX|18|NM|TEL-0007^Last Hi Volt Chrg Time|1|4.2|sec|
OBX|19|NM|TEL-0008^Lead Impedance Atrial|1|600|ohm|
OBX|20|NM|TEL-0009^Lead Impedance Left Vent|1|200|ohm|
OBX|21|NM|TEL-0010^Lead Impedance Right Vent|1|450|ohm|
OBX|22|NM|TEL-0011^Lead Impedance High Volt|1|400|ohm|
OBX|23|ST|TEL-0012^AutoGain|1|80|
OBX|24|NM|TEL-0013^Battery Voltage|1|3.13|v|
OBX|25|ST|TSEN-0001^Chamber|1|RA|
OBX|26|NM|TSEN-0002^Amplitude millivolts|1|2.5|mv|
OBX|27|ST|TSEN-0003^Polarity|1|B|
OBX|28|ID|TSEN-0004^Use For Graphing|1|Y|
OBX|29|ST|TSEN-0001^Chamber|2|RA|
OBX|30|NM|TSEN-0002^Amplitude millivolts|2|1.4|mv|
OBX|31|ST|TSEN-0003^Polarity|2|U|
OBX|32|ID|TSEN-0004^Use For Graphing|2|N|
OBX|33|ST|TSEN-0001^Chamber|3|RV|
OBX|34|NM|TSEN-0002^Amplitude millivolts|3|1.7|mv|
OBX|35|ST|TSEN-0003^Polarity|3|B|
OBX|36|ID|TSEN-0004^Use For Graphing|3|Y|
OBX|37|ST|TSEN-0001^Chamber|4|RV|
OBX|38|NM|TSEN-0002^Amplitude millivolts|4|3|mv|
OBX|39|ST|TSEN-0003^Polarity|4|U|
OBX|40|ID|TSEN-0004^Use For Graphing|4|N|
OBX|41|ST|TSEN-0001^Chamber|5|LV|
OBX|42|NM|TSEN-0002^Amplitude millivolts|5|2.5|mv|
OBX|43|ST|TSEN-0003^Polarity|5|B|
OBX|44|ID|TSEN-0004^Use For Graphing|5|Y|
OBX|45|ST|TSEN-0001^Chamber|6|LV|
OBX|46|NM|TSEN-0002^Amplitude millivolts|6|4|mv|
OBX|47|ST|TSEN-0003^Polarity|6|U|
OBX|48|ID|TSEN-0004^Use For Graphing|6|N|
OBX|49|ST|TCAP-0001^Chamber|1|RA|
OBX|50|NM|TCAP-0002^Amplitude|1|4.1|v|
OBX|51|ST|TCAP-0003^Duration|1|3|ms|
OBX|52|ST|TCAP-0004^Polarity|1|B|
OBX|53|ID|TCAP-0005^Use For Graphing|1|Y|
OBX|54|ST|TCAP-0001^Chamber|2|RV|
OBX|55|NM|TCAP-0002^Amplitude|2|3.1|v|
OBX|56|ST|TCAP-0003^Duration|2|7|ms|
OBX|57|ST|TCAP-0004^Polarity|2|B|
OBX|58|ID|TCAP-0005^Use For Graphing|2|Y|
OBX|59|ST|TCAP-0001^Chamber|3|LV|
OBX|60|NM|TCAP-0002^Amplitude|3|1.4|v|
OBX|61|ST|TCAP-0003^Duration|3|2.5|ms|
OBX|62|ST|TCAP-0004^Polarity|3|B|
OBX|63|ID|TCAP-0005^Use For Graphing|3|Y|
OBX|64|ST|DT-0001^Ventricular Fibrillation|1|2|
OBX|65|ST|DT-0002^Fast Vent Tachycardia|1|3|
OBX|66|ST|DT-0003^Slow Vent Tachycardia|1|2|
OBX|67|ST|DT-0004^Very Slow Vent Tachy|1|2|
OBX|68|ST|DT-0005^Atrial Fibrillation|1|1|
OBX|69|ST|DT-0007^Atrial Tachycardia|1|1|
OBX|70|ST|DT-0008^Ext.HiRate Sus.Detect|1|5|
OBX|71|ST|DT-0009^Non Sus. Ventr Detect|1|2|
OBX|72|ST|DT-0010^Non Sus. Atrial Detect|1|1|
OBX|73|ST|DT-0011^AMS Episodes|1|7|
OBX|74|ST|DT-0012^Shocks Delivered Vent|1|10|
OBX|75|ST|DT-0013^Shocks Delivered Atrial|1|2|
OBX|76|ST|DT-0014^Shocks Aborted Vent|1|2|
OBX|77|ST|DT-0015^Shocks Aborted Atrial|1|0|
OBX|78|ST|DT-0016^ATP Episodes Ventricular|1|4|
OBX|79|ST|DT-0017^ATP Episodes Atrial|1|5|
OBX|80|ST|DT-0018^Percent Pacing Ventricular|1|80|pct|
OBX|81|ST|DT-0019^Percent Pacing Atrial|1|30|pct|
OBX|82|ST|TOT-0001^Shocks Delivered|1|12|
OBX|83|ST|TOT-0002^Shocks Aborted|1|2|
OBX|84|ST|TOT-0003^Test Charges|1|2|
OBX|85|ST|TOT-0004^Total Charges|1|4|
OBX|86|ST|TOT-0005^Cumulative Charge Time|1|900|sec|
OBX|87|TS|TOT-0006^Counters Cleared Date|1|20070101000000|
OBX|88|ST|TOT-0007^Charges (50-200)|1|5|
OBX|89|ST|TOT-0008^Charges (250-400)|1|2|
OBX|90|ST|TOT-0009^Charges (450-600)|1|4|
OBX|91|ST|TOT-0010^Charges (650-750)|1|1|
OBX|92|TS|EPH-0001^Last Interrogated|1|20040406230600|
OBX|93|TS|EPH-0002^Last Cleared Date|1|20031215081600|
OBX|94|ST|BRDY-0001^Pacing Mode|1|VVI|
OBX|95|NM|BRDY-0002^Lower Rate|1|40|bpm|
OBX|96|NM|BRDY-0003^Tracking Rate|1|120|bpm|
OBX|97|NM|BRDY-0004^Max Sensor Rate|1|120|bpm|
OBX|98|NM|BRDY-0005^Hysteresis Rate|1|ON|bpm|
OBX|99|ST|BRDY-0007^PMT Intervention|1|Auto|
OBX|100|ST|BRDY-0008^PVC Intervention|1|PVARP on PVC|
OBX|101|ST|BRDY-0009^Dependency|1|Int.|
OBX|102|ST|BRDY-0010^Notes|1|Brady tab notes|
OBX|103|ST|BSEN-0001^Chamber|1|RA|
OBX|104|NM|BSEN-0002^Amplitude|1|.5|mv|
OBX|105|ST|BSEN-0003^Polarity|1|B|
OBX|106|NM|BSEN-0004^Refractory Period|1|300|ms|
OBX|107|NM|BSEN-0005^Blanking Period|1|110|ms|
OBX|108|ST|BSEN-0001^Chamber|2|RV|
OBX|109|NM|BSEN-0002^Amplitude|2|0.3|mv|
OBX|110|ST|BSEN-0003^Polarity|2|B|
OBX|111|NM|BSEN-0004^Refractory Period|2|310|ms|
OBX|112|NM|BSEN-0005^Blanking Period|2|200|ms|
OBX|113|ST|BSEN-0001^Chamber|3|LV|
OBX|114|NM|BSEN-0002^Amplitude|3|.4|mv|
OBX|115|ST|BSEN-0003^Polarity|3|B|
OBX|116|NM|BSEN-0004^Refractory Period|3|305|ms|
OBX|117|NM|BSEN-0005^Blanking Period|3|190|ms|
OBX|118|ST|BPAC-0001^Chamber|1|RA|
OBX|119|NM|BPAC-0002^Amplitude|1|2.5|v|
OBX|120|NM|BPAC-0003^Pulse Width|1|.3|ms|
OBX|121|ST|BPAC-0004^Polarity|1|B|
OBX|122|ST|BPAC-0001^Chamber|2|RV|
OBX|123|NM|BPAC-0002^Amplitude|2|3|v|
OBX|124|NM|BPAC-0003^Pulse Width|2|0.4|ms|
OBX|125|ST|BPAC-0004^Polarity|2|B|
OBX|126|ST|BPAC-0001^Chamber|3|LV|
OBX|127|NM|BPAC-0002^Amplitude|3|1.7|v|
OBX|128|NM|BPAC-0003^Pulse Width|3|0.4|ms|
OBX|129|ST|BPAC-0004^Polarity|3|B|
OBX|130|ST|BMOD-0001^Threshold|1|medium|
OBX|131|ST|BMOD-0002^Slope|1|7|
OBX|132|ST|BMOD-0003^Acceleration Reaction|1|30 min|
OBX|133|ST|BMOD-0004^Deceleration Recovery|1|5 sec|
OBX|134|NM|BMOD-0005^ADL Rate|1|85|bpm|
OBX|135|NM|BAVD-0001^Sensed AV Delay|1|150|ms|
OBX|136|NM|BAVD-0002^Paced AV Delay|1|200|ms|
OBX|137|ST|BAVD-0003^Adaptive AVDelay Status|1|On|
OBX|138|NM|BAVD-0004^Adaptive Rate Minimum|1|80|bpm|
OBX|139|NM|BAVD-0005^Adaptive Rate Maximum|1|115|bpm|
OBX|140|NM|BAVD-0006^Adaptive Sensed Minumum|1|90|ms|
OBX|141|NM|BAVD-0007^Adaptive Paced Minimum|1|140|ms|
OBX|142|NM|BAVD-0008^VVDelay|1|190|ms|
OBX|143|NM|BAMS-0001^Rate|1|100|bpm|
OBX|144|NM|BAMS-0002^Duration|1|150|ms|
OBX|145|NM|BAMS-0003^Fallback Rate|1|130|bpm|
OBX|146|ST|TACH-0001^Detection Status Ventricular|1|4 - Zone|
OBX|147|ST|TACH-0002^Detection Status Atrial|1|3 - Zone|
OBX|148|ST|TACH-0003^Therapy Status Ventricular|1|Enabled|
OBX|149|ST|TACH-0004^Therapy Status Atrial|1|Enabled|
OBX|150|ST|TACH-0005^Commentary|1|ICD Summary tab notes|
OBX|151|ST|TVF-0001^Zone Type|1|VF|
OBX|152|ST|TVF-0002^Therapy Configuration|1|4 Shocks|
OBX|153|NM|TVF-0003^Detection Interval|1|320|ms|
OBX|154|ST|TVF-0004^Detection Duration|1|18/24|
OBX|155|ST|TVF-0005^Redetection Duration|1|12/16|
OBX|156|ID|TVF-0006^Committed|1|Y|
OBX|157|NM|TVFS-0001^Shock Therapy Number|1.1|1|
OBX|158|ID|TVFS-0002^Status|1.1|Y|
OBX|159|NM|TVFS-0003^Shock Energy|1.1|30|j|
OBX|160|ST|TVFS-0004^Waveform|1.1|Biphasic|
OBX|161|NM|TVFS-0005^Pulse Width Positive|1.1|180|ms|
OBX|162|NM|TVFS-0006^Pulse Width Negative|1.1|150|ms|
OBX|163|ST|TVFS-0007^Pathway|1.1|RV(+), SVC/Can(-)|
OBX|164|NM|TVFS-0001^Shock Therapy Number|1.2|2|
OBX|165|ID|TVFS-0002^Status|1.2|Y|
OBX|166|NM|TVFS-0003^Shock Energy|1.2|30|j|
OBX|167|ST|TVFS-0004^Waveform|1.2|Biphasic|
OBX|168|NM|TVFS-0005^Pulse Width Positive|1.2|110|ms|
OBX|169|NM|TVFS-0006^Pulse Width Negative|1.2|150|ms|
OBX|170|ST|TVFS-0007^Pathway|1.2|AX>B|
OBX|171|NM|TVFS-0001^Shock Therapy Number|1.3|3|
OBX|172|ID|TVFS-0002^Status|1.3|Y|
OBX|173|NM|TVFS-0003^Shock Energy|1.3|30|j|
OBX|174|ST|TVFS-0004^Waveform|1.3|Biphasic|
OBX|175|ST|TVFS-0007^Pathway|1.3|AX>B|
OBX|176|NM|TVFS-0001^Shock Therapy Number|1.4|4|
OBX|177|ID|TVFS-0002^Status|1.4|Y|
OBX|178|NM|TVFS-0003^Shock Energy|1.4|30|j|
OBX|179|ST|TVFS-0004^Waveform|1.4|Biphasic|
OBX|180|ST|TVFS-0007^Pathway|1.4|AX>B|
OBX|181|NM|TVFS-0001^Shock Therapy Number|1.5|5|
OBX|182|ID|TVFS-0002^Status|1.5|Y|
OBX|183|NM|TVFS-0003^Shock Energy|1.5|30|j|
OBX|184|ST|TVFS-0004^Waveform|1.5|Biphasic|
OBX|185|ST|TVFS-0007^Pathway|1.5|AX>B|
OBX|186|NM|TVFS-0001^Shock Therapy Number|1.6|6|
OBX|187|ID|TVFS-0002^Status|1.6|Y|
OBX|188|NM|TVFS-0003^Shock Energy|1.6|30|j|
OBX|189|ST|TVFS-0004^Waveform|1.6|Biphasic|
OBX|190|ST|TVFS-0007^Pathway|1.6|AX>B|
OBX|191|ST|TZON-0001^Zone Type|1|FastVT|
OBX|192|ST|TZON-0002^Therapy Configuration|1|2 Shocks|
OBX|193|NM|TZON-0003^Detection Interval|1|363.6|ms|
OBX|194|ST|TZON-0004^Detection Duration|1|30 seconds|
OBX|195|ST|TZON-0005^Redetection Duration|1|10 seconds|
OBX|196|NM|TZON-0007^EHR SRD Rate|1|200|bpm|
OBX|197|NM|TZON-0008^EHR SRD Duration|1|240|ms|
OBX|198|ST|TZON-0009^Sudden Onset Criteria|1|50|%|
OBX|199|ST|TZON-0010^Rate Stability Criteria|1|Off|ms|
OBX|200|ST|TZON-0011^QRS Morphology Criteria|1|none|
OBX|201|NM|TZAT-0001^ATP Therapy Number|1.1|1|
OBX|202|ID|TZAT-0002^Status|1.1|Y|
OBX|203|ST|TZAT-0003^Therapy Type|1.1|Burst+|
OBX|204|NM|TZAT-0004^Stimuli Count|1.1|5|
OBX|205|NM|TZAT-0005^Coupling Interval|1.1|100|ms|
OBX|206|NM|TZAT-0006^Coupling Interval Decrement|1.1|200|ms|
OBX|207|NM|TZAT-0007^Burst Cycle Length|1.1|2|ms|
OBX|208|NM|TZAT-0008^S1S2 Ramp|1.1|10|pct|
OBX|209|NM|TZAT-0009^S2SN Ramp|1.1|20|pct|
OBX|210|NM|TZAT-0010^Ramp Decrement|1.1|15|ms|
OBX|211|NM|TZAT-0011^Interval Decrement|1.1|400|ms|
OBX|212|NM|TZAT-0012^Minimum Burst Cycle Length|1.1|200|ms|
OBX|213|NM|TZAT-0013^Number Of Sequences|1.1|5|
OBX|214|NM|TZAT-0014^Maximum Number Of Pulses|1.1|7|
OBX|215|ST|TZAT-0015^Pulse Increment|1.1|2|
OBX|216|NM|TZAT-0016^Scan Decrement|1.1|50|ms|
OBX|217|ST|TZAT-0017^Sequence|1.1|Decrement|
OBX|218|ID|TZAT-0018^Smart Mode|1.1|Y|
OBX|219|NM|TZAT-0019^Output Amplitude|1.1|8|v|
OBX|220|NM|TZAT-0020^Output Duration|1.1|1.6|ms|
OBX|221|NM|TZAT-0001^ATP Therapy Number|1.2|2|
OBX|222|ID|TZAT-0002^Status|1.2|Y|
OBX|223|ST|TZAT-0003^Therapy Type|1.2|Ramp+|
OBX|224|NM|TZAT-0004^Stimuli Count|1.2|7|
OBX|225|NM|TZAT-0005^Coupling Interval|1.2|110|ms|
OBX|226|NM|TZAT-0006^Coupling Interval Decrement|1.2|210|ms|
OBX|227|NM|TZAT-0007^Burst Cycle Length|1.2|3|ms|
OBX|228|NM|TZAT-0008^S1S2 Ramp|1.2|15|pct|
OBX|229|NM|TZAT-0009^S2SN Ramp|1.2|25|pct|
OBX|230|NM|TZAT-0010^Ramp Decrement|1.2|10|ms|
OBX|231|NM|TZAT-0011^Interval Decrement|1.2|405|ms|
OBX|232|NM|TZAT-0012^Minimum Burst Cycle Length|1.2|204|ms|
OBX|233|NM|TZAT-0013^Number Of Sequences|1.2|4|
OBX|234|NM|TZAT-0014^Maximum Number Of Pulses|1.2|6|
OBX|235|ST|TZAT-0015^Pulse Increment|1.2|3|
OBX|236|NM|TZAT-0016^Scan Decrement|1.2|55|ms|
OBX|237|ST|TZAT-0017^Sequence|1.2|Dec./Inc.|
OBX|238|ID|TZAT-0018^Smart Mode|1.2|Y|
OBX|239|NM|TZAT-0019^Output Amplitude|1.2|9|v|
OBX|240|NM|TZAT-0020^Output Duration|1.2|1.4|ms|
OBX|241|NM|TZAT-0001^ATP Therapy Number|1.4|4|
OBX|242|ID|TZAT-0002^Status|1.4|N|
OBX|243|ST|TZAT-0003^Therapy Type|1.4|None|
OBX|244|NM|TZAT-0012^Minimum Burst Cycle Length|1.4|200|ms|
OBX|245|ID|TZAT-0018^Smart Mode|1.4|N|
OBX|246|NM|TZAT-0019^Output Amplitude|1.4|8|v|
OBX|247|NM|TZAT-0020^Output Duration|1.4|1.6|ms|
OBX|248|NM|TZAT-0001^ATP Therapy Number|1.5|5|
OBX|249|ID|TZAT-0002^Status|1.5|N|
OBX|250|ST|TZAT-0003^Therapy Type|1.5|None|
OBX|251|NM|TZAT-0012^Minimum Burst Cycle Length|1.5|200|ms|
OBX|252|ID|TZAT-0018^Smart Mode|1.5|N|
OBX|253|NM|TZAT-0019^Output Amplitude|1.5|8|v|
OBX|254|NM|TZAT-0020^Output Duration|1.5|1.6|ms|
OBX|255|NM|TZAT-0001^ATP Therapy Number|1.6|6|
OBX|256|ID|TZAT-0002^Status|1.6|N|
OBX|257|ST|TZAT-0003^Therapy Type|1.6|None|
OBX|258|NM|TZAT-0012^Minimum Burst Cycle Length|1.6|200|ms|
OBX|259|ID|TZAT-0018^Smart Mode|1.6|N|
OBX|260|NM|TZAT-0019^Output Amplitude|1.6|8|v|
OBX|261|NM|TZAT-0020^Output Duration|1.6|1.6|ms|
OBX|262|ST|TZON-0001^Zone Type|2|SlowVT|
OBX|263|ST|TZON-0002^Therapy Configuration|2|5 Shocks|
OBX|264|NM|TZON-0003^Detection Interval|2|400|ms|
OBX|265|ST|TZON-0004^Detection Duration|2|16|
OBX|266|ST|TZON-0005^Redetection Duration|2|12|
OBX|267|NM|TZON-0007^EHR SRD Rate|2|210|bpm|
OBX|268|NM|TZON-0008^EHR SRD Duration|2|300|ms|
OBX|269|ST|TZON-0009^Sudden Onset Criteria|2|80|%|
OBX|270|ST|TZON-0010^Rate Stability Criteria|2|Off|ms|
OBX|271|ST|TZON-0011^QRS Morphology Criteria|2|none|
OBX|272|NM|TZAT-0001^ATP Therapy Number|2.1|1|
OBX|273|ID|TZAT-0002^Status|2.1|Y|
OBX|274|ST|TZAT-0003^Therapy Type|2.1|Aburst+|
OBX|275|NM|TZAT-0004^Stimuli Count|2.1|8|
OBX|276|NM|TZAT-0005^Coupling Interval|2.1|500|ms|
OBX|277|NM|TZAT-0006^Coupling Interval Decrement|2.1|410|ms|
OBX|278|NM|TZAT-0007^Burst Cycle Length|2.1|300|ms|
OBX|279|NM|TZAT-0008^S1S2 Ramp|2.1|60|pct|
OBX|280|NM|TZAT-0009^S2SN Ramp|2.1|40|pct|
OBX|281|NM|TZAT-0010^Ramp Decrement|2.1|20|ms|
OBX|282|NM|TZAT-0011^Interval Decrement|2.1|10|ms|
OBX|283|NM|TZAT-0012^Minimum Burst Cycle Length|2.1|200|ms|
OBX|284|NM|TZAT-0013^Number Of Sequences|2.1|6|
OBX|285|NM|TZAT-0014^Maximum Number Of Pulses|2.1|6|
OBX|286|ST|TZAT-0015^Pulse Increment|2.1|4|
OBX|287|NM|TZAT-0016^Scan Decrement|2.1|130|ms|
OBX|288|ST|TZAT-0017^Sequence|2.1|Dec./Inc.|
OBX|289|ID|TZAT-0018^Smart Mode|2.1|N|
OBX|290|NM|TZAT-0019^Output Amplitude|2.1|8|v|
OBX|291|NM|TZAT-0020^Output Duration|2.1|1.6|ms|
OBX|292|NM|TZAT-0001^ATP Therapy Number|2.2|2|
OBX|293|ID|TZAT-0002^Status|2.2|Y|
OBX|294|ST|TZAT-0003^Therapy Type|2.2|Aburst+|
OBX|295|NM|TZAT-0004^Stimuli Count|2.2|9|
OBX|296|NM|TZAT-0005^Coupling Interval|2.2|40|pct|
OBX|297|NM|TZAT-0006^Coupling Interval Decrement|2.2|20|pct|
OBX|298|NM|TZAT-0007^Burst Cycle Length|2.2|30|pct|
OBX|299|NM|TZAT-0008^S1S2 Ramp|2.2|50|pct|
OBX|300|NM|TZAT-0009^S2SN Ramp|2.2|30|pct|
OBX|301|NM|TZAT-0010^Ramp Decrement|2.2|10|ms|
OBX|302|NM|TZAT-0011^Interval Decrement|2.2|15|ms|
OBX|303|NM|TZAT-0012^Minimum Burst Cycle Length|2.2|300|ms|
OBX|304|NM|TZAT-0013^Number Of Sequences|2.2|5|
OBX|305|NM|TZAT-0014^Maximum Number Of Pulses|2.2|4|
OBX|306|ST|TZAT-0015^Pulse Increment|2.2|2|
OBX|307|NM|TZAT-0016^Scan Decrement|2.2|140|ms|
OBX|308|ST|TZAT-0017^Sequence|2.2|Increment|
OBX|309|ID|TZAT-0018^Smart Mode|2.2|N|
OBX|310|NM|TZAT-0019^Output Amplitude|2.2|9|v|
OBX|311|NM|TZAT-0020^Output Duration|2.2|1.4|ms|
OBX|312|NM|TZAT-0001^ATP Therapy Number|2.3|3|
OBX|313|ID|TZAT-0002^Status|2.3|N|
OBX|314|ST|TZAT-0003^Therapy Type|2.3|None|
OBX|315|NM|TZAT-0012^Minimum Burst Cycle Length|2.3|200|ms|
OBX|316|ID|TZAT-0018^Smart Mode|2.3|N|
OBX|317|NM|TZAT-0019^Output Amplitude|2.3|8|v|
OBX|318|NM|TZAT-0020^Output Duration|2.3|1.6|ms|
OBX|319|NM|TZAT-0001^ATP Therapy Number|2.4|4|
OBX|320|ID|TZAT-0002^Status|2.4|N|
OBX|321|ST|TZAT-0003^Therapy Type|2.4|None|
OBX|322|NM|TZAT-0012^Minimum Burst Cycle Length|2.4|200|ms|
OBX|323|ID|TZAT-0018^Smart Mode|2.4|N|
OBX|324|NM|TZAT-0019^Output Amplitude|2.4|8|v|
OBX|325|NM|TZAT-0020^Output Duration|2.4|1.6|ms|
OBX|326|NM|TZAT-0001^ATP Therapy Number|2.5|5|
OBX|327|ID|TZAT-0002^Status|2.5|N|
OBX|328|ST|TZAT-0003^Therapy Type|2.5|None|
OBX|329|NM|TZAT-0012^Minimum Burst Cycle Length|2.5|200|ms|
OBX|330|ID|TZAT-0018^Smart Mode|2.5|N|
OBX|331|NM|TZAT-0019^Output Amplitude|2.5|8|v|
OBX|332|NM|TZAT-0020^Output Duration|2.5|1.6|ms|
OBX|333|NM|TZAT-0001^ATP Therapy Number|2.6|6|
OBX|334|ID|TZAT-0002^Status|2.6|N|
OBX|335|ST|TZAT-0003^Therapy Type|2.6|None|
OBX|336|NM|TZAT-0012^Minimum Burst Cycle Length|2.6|200|ms|
OBX|337|ID|TZAT-0018^Smart Mode|2.6|N|
OBX|338|NM|TZAT-0019^Output Amplitude|2.6|8|v|
OBX|339|NM|TZAT-0020^Output Duration|2.6|1.6|ms|
OBX|340|ST|TZON-0001^Zone Type|3|VSlowVT|
OBX|341|ST|TZON-0002^Therapy Configuration|3|4 Shocks|
OBX|342|NM|TZON-0003^Detection Interval|3|444.4|ms|
OBX|343|ST|TZON-0004^Detection Duration|3|5 seconds|
OBX|344|ST|TZON-0005^Redetection Duration|3|10 seconds|
OBX|345|NM|TZON-0007^EHR SRD Rate|3|407|bpm|
OBX|346|NM|TZON-0008^EHR SRD Duration|3|600|ms|
OBX|347|ST|TZON-0009^Sudden Onset Criteria|3|40|%|
OBX|348|ST|TZON-0010^Rate Stability Criteria|3|on|ms|
OBX|349|ST|TZON-0011^QRS Morphology Criteria|3|none|
OBX|350|NM|TZST-0001^Shock Therapy Number|3.1|1|
OBX|351|ID|TZST-0002^Status|3.1|Y|
OBX|352|NM|TZST-0003^Shock Energy|3.1|40|j|
OBX|353|ST|TZST-0004^Waveform|3.1|Biphasic|
OBX|354|NM|TZST-0005^Pulse Width Positive|3.1|400|ms|
OBX|355|NM|TZST-0006^Pulse Width Negative|3.1|200|ms|
OBX|356|ST|TZST-0007^Pathway|3.1|RV(-), SVC/Can(+)|
OBX|357|NM|TZST-0008^Cardioversion Delay|3.1|800|ms|
OBX|358|ST|TZON-0001^Zone Type|4|AFib|
OBX|359|ST|TZON-0002^Therapy Configuration|4|6 - Shocks|
OBX|360|NM|TZON-0003^Detection Interval|4|500|ms|
OBX|361|ST|TZON-0004^Detection Duration|4|10 seconds|
OBX|362|ST|TZON-0005^Redetection Duration|4|20 seconds|
OBX|363|NM|TZON-0007^EHR SRD Rate|4|700|bpm|
OBX|364|NM|TZON-0008^EHR SRD Duration|4|400|ms|
OBX|365|ST|TZON-0009^Sudden Onset Criteria|4|60|%|
OBX|366|ST|TZON-0010^Rate Stability Criteria|4|300|ms|
OBX|367|ST|TZON-0011^QRS Morphology Criteria|4|none|
OBX|368|NM|TZST-0001^Shock Therapy Number|4.1|1|
OBX|369|ID|TZST-0002^Status|4.1|Y|
OBX|370|NM|TZST-0003^Shock Energy|4.1|80|v|
OBX|371|ST|TZST-0004^Waveform|4.1|Biphasic|
OBX|372|NM|TZST-0005^Pulse Width Positive|4.1|60|ms|
OBX|373|NM|TZST-0006^Pulse Width Negative|4.1|10|ms|
OBX|374|ST|TZST-0007^Pathway|4.1|B > AX|
OBX|375|NM|TZST-0008^Cardioversion Delay|4.1|60|ms|
OBX|376|ST|TZON-0001^Zone Type|5|AFlutter|
OBX|377|ST|TZON-0002^Therapy Configuration|5|3 Shocks|
OBX|378|NM|TZON-0003^Detection Interval|5|521.7|ms|
OBX|379|ST|TZON-0004^Detection Duration|5|10 seconds|
OBX|380|ST|TZON-0005^Redetection Duration|5|3 seconds|
OBX|381|NM|TZON-0007^EHR SRD Rate|5|140|bpm|
OBX|382|NM|TZON-0008^EHR SRD Duration|5|250|ms|
OBX|383|ST|TZON-0009^Sudden Onset Criteria|5|620|m|
OBX|384|ST|TZON-0010^Rate Stability Criteria|5|Off|ms|
OBX|385|ST|TZON-0011^QRS Morphology Criteria|5|none|
OBX|386|NM|TZAT-0001^ATP Therapy Number|5.1|1|
OBX|387|ID|TZAT-0002^Status|5.1|Y|
OBX|388|ST|TZAT-0003^Therapy Type|5.1|Burst+|
OBX|389|NM|TZAT-0004^Stimuli Count|5.1|400|
OBX|390|NM|TZAT-0005^Coupling Interval|5.1|20|pct|
OBX|391|NM|TZAT-0006^Coupling Interval Decrement|5.1|110|ms|
OBX|392|NM|TZAT-0007^Burst Cycle Length|5.1|50|pct|
OBX|393|NM|TZAT-0008^S1S2 Ramp|5.1|10|pct|
OBX|394|NM|TZAT-0009^S2SN Ramp|5.1|15|pct|
OBX|395|NM|TZAT-0010^Ramp Decrement|5.1|40|ms|
OBX|396|NM|TZAT-0011^Interval Decrement|5.1|60|ms|
OBX|397|NM|TZAT-0012^Minimum Burst Cycle Length|5.1|40|ms|
OBX|398|NM|TZAT-0013^Number Of Sequences|5.1|2|
OBX|399|NM|TZAT-0014^Maximum Number Of Pulses|5.1|30|
OBX|400|ST|TZAT-0015^Pulse Increment|5.1|40|
OBX|401|NM|TZAT-0016^Scan Decrement|5.1|10|ms|
OBX|402|ST|TZAT-0017^Sequence|5.1|Decrement|
OBX|403|ID|TZAT-0018^Smart Mode|5.1|Y|
OBX|404|NM|TZAT-0019^Output Amplitude|5.1|4|v|
OBX|405|NM|TZAT-0020^Output Duration|5.1|1.6|ms|
OBX|406|ST|TZON-0001^Zone Type|6|ATach|
OBX|407|ST|TZON-0002^Therapy Configuration|6|4 Shocks|
OBX|408|NM|TZON-0003^Detection Interval|6|480|ms|
OBX|409|ST|TZON-0004^Detection Duration|6|60|
OBX|410|ST|TZON-0005^Redetection Duration|6|10|
OBX|411|NM|TZON-0007^EHR SRD Rate|6|400|bpm|
OBX|412|NM|TZON-0008^EHR SRD Duration|6|200|ms|
OBX|413|ST|TZON-0009^Sudden Onset Criteria|6|50|%|
OBX|414|ST|TZON-0010^Rate Stability Criteria|6|300|ms|
OBX|415|ST|TZON-0011^QRS Morphology Criteria|6|none|
OBX|416|NM|TZST-0001^Shock Therapy Number|6.1|1|
OBX|417|ID|TZST-0002^Status|6.1|Y|
OBX|418|NM|TZST-0003^Shock Energy|6.1|40|j|
OBX|419|ST|TZST-0004^Waveform|6.1|Biphasic|
OBX|420|NM|TZST-0005^Pulse Width Positive|6.1|30|ms|
OBX|421|NM|TZST-0006^Pulse Width Negative|6.1|10|ms|
OBX|422|ST|TZST-0007^Pathway|6.1|Initial|
OBX|423|NM|TZST-0008^Cardioversion Delay|6.1|50|ms|";
            // Adds the first patient for PID-3 104, with the given name taken from this message's
            // PID-5. The tenth block adds another patient for the same identifier value.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_ICD_Implant", false);
            // This run's evaluation has no EP or EPD episode rows. It has six TSEN groups that
            // pair a bipolar reading (polarity B, graphing Y) with a unipolar one (polarity U,
            // graphing N) for each of RA, RV and LV. It also has six tachy zones mixing TZAT and
            // TZST items. The ATP items in zone 1 jump from sub-ID 1.2 to 1.4, so the run is
            // expected to succeed even with a gap in the numbering.
            RunAgent();
            // The expected count is now 4. Units differ between otherwise parallel rows here:
            // TZON-0009 uses % except zone 5, which uses m, and TZST-0003 uses j except zone 4,
            // which uses v. This success therefore does not depend on units being the same within
            // a code.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);


            // ICD remote message with four OBR groups: an ICD device observation with 16 OBX rows,
            // a lead observation with 13 rows and no DEV-0005 serial-number row, a second lead
            // with 14 rows, and an EVAL8 evaluation with 312 rows. The first lead's polarity value
            // ends with a trailing space. PID-3 is 105, which no other message in this test uses.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070129162454.2422||ORU^R01|494dce4f-86df-4e69-8663-4fcfe8035599|P|2.3.1|
PID|||105||<LastName>^ORU_R01_Paceart_ICD_Remote^E||<DOB>|M|||400 Example Blvd^^Barrington^MN^55401||(555)010-0004|
OBR|1||{<NewGuid>}|DEV1^ICD Device Observation|||20070129162452|||||||||<Provider>||||||20070129162452|
OBX|1|CE|DEV-0001^Type|1|ICD^Implantable Cardiac Device|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|VVED \F\ HV: DF-1 (two ports), S: IS-1 BI (RV) IS-1 BI (RA) \F\ Biphasic \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|7273 Gem II DR|
OBX|5|ST|DEV-0005^Serial Number|1|PJK007273A|
OBX|6|DT|DEV-0006^Implant Date|1|20011217|
OBX|7|ST|DEV-0008^Location|1|Left Chest|
OBX|8|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|9|ID|DEV-0020^Bi-Ventricular|1|N|
OBX|10|ID|DEV-0021^Remote Followup Enabled|1|Y|
OBX|11|NM|DEV-0023^Warranty|1|0|
OBX|12|NM|DEV-0026^EOL Charge Time|1|27|
OBX|13|NM|DEV-0027^EOL Voltage|1|2.4|
OBX|14|NM|DEV-0028^ERT Charge Time|1|0|
OBX|15|NM|DEV-0029^ERT Voltage|1|2.55|
OBX|16|ST|DEV-0030^Energy Units|1|j|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070129162452|||||||||<Provider>||||||20070129162452|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Tripolar  \F\ HV: DF-1 (two pins), S: IS-1 BI \F\ RV Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|6945 Sprint|
OBX|5|DT|DEV-0006^Implant Date|1|20011217|
OBX|6|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|7|ST|DEV-0008^Location|1|Right Apex|
OBX|8|ST|DEV-0009^Lead - Adaptor Type|1|S/HV|
OBX|9|ST|DEV-0010^Polarity|1|Tripolar |
OBX|10|ST|DEV-0012^Connect|1|ICD|
OBX|11|ID|DEV-0013^Pacing|1|Y|
OBX|12|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|13|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070129162452|||||||||<Provider>||||||20070129162452|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5076 CapSureFix Novus|
OBX|5|ST|DEV-0005^Serial Number|1|PJN123456|
OBX|6|DT|DEV-0006^Implant Date|1|20011217|
OBX|7|ST|DEV-0007^Chamber Location|1|Atrium|
OBX|8|ST|DEV-0008^Location|1|Right Appendage|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|ICD|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|EVAL8^ICD (Remote) Evaluation|||20041013125900|||||||||<Provider>||||||20070129162452||||||||||||Dana Fielding|
OBX|1|TS|EVAL-0001^Date of event|1|20041013125900|
OBX|2|ST|EVAL-0002^Event Type|1|Remote|
OBX|3|ID|EVAL-0003^Cardio Voice|1|N|
OBX|4|ST|EVAL-0004^Operator|1|Dana Fielding|
OBX|5|ST|EVAL-0007^Event Commentary|1|testing evaluation comments|
OBX|6|ST|EVAL-0014^Atrial Capture|1|Y|
OBX|7|ST|EVAL-0015^Atrial Sensing|1|Y|
OBX|8|ST|EVAL-0016^Ventricular Capture|1|Y|
OBX|9|ST|EVAL-0017^Ventricular Sensing|1|Y|
OBX|10|ST|EVAL-0018^Blood Pressure|1|80/120|
OBX|11|ST|EVAL-0019^Symptoms|1|dizzy|
OBX|12|ST|EVAL-0020^Rhythm|1|sinus|
OBX|13|ST|EVAL-0022^Eval Commentary|1|This represents a normal Carelink ICD check.  No tachy episodes detected.  The battery status and lead impedance measurements are normal.  Pt will continue to f/u q 3 mos with Carelink and annually in device clinic.|
OBX|14|NM|TEL-0003^Min Volt During Charging|1|5|v|
OBX|15|NM|TEL-0004^Test Charge Time|1|13.19|sec|
OBX|16|NM|TEL-0005^Test Charge Energy|1|30|j|
OBX|17|NM|TEL-0006^Last High Voltage Energy|1|32.1|v|
OBX|18|NM|TEL-0007^Last Hi Volt Chrg Time|1|11.99|sec|
OBX|19|NM|TEL-0008^Lead Impedance Atrial|1|482|ohm|
OBX|20|NM|TEL-0009^Lead Impedance Left Vent|1|486|ohm|
OBX|21|NM|TEL-0010^Lead Impedance Right Vent|1|487|ohm|
OBX|22|NM|TEL-0011^Lead Impedance High Volt|1|45|ohm|
OBX|23|ST|TEL-0012^AutoGain|1|5|
OBX|24|NM|TEL-0013^Battery Voltage|1|3.15|v|
OBX|25|ST|TSEN-0001^Chamber|1|RA|
OBX|26|NM|TSEN-0002^Amplitude millivolts|1|2.5|mv|
OBX|27|ST|TSEN-0003^Polarity|1|B|
OBX|28|ID|TSEN-0004^Use For Graphing|1|Y|
OBX|29|ST|TSEN-0001^Chamber|2|RV|
OBX|30|NM|TSEN-0002^Amplitude millivolts|2|3|mv|
OBX|31|ST|TSEN-0003^Polarity|2|B|
OBX|32|ID|TSEN-0004^Use For Graphing|2|Y|
OBX|33|ST|TSEN-0001^Chamber|3|LV|
OBX|34|NM|TSEN-0002^Amplitude millivolts|3|3|mv|
OBX|35|ST|TSEN-0003^Polarity|3|B|
OBX|36|ID|TSEN-0004^Use For Graphing|3|Y|
OBX|37|ST|TCAP-0001^Chamber|1|RA|
OBX|38|NM|TCAP-0002^Amplitude|1|5|v|
OBX|39|ST|TCAP-0003^Duration|1|2|ms|
OBX|40|ST|TCAP-0004^Polarity|1|B|
OBX|41|ID|TCAP-0005^Use For Graphing|1|Y|
OBX|42|ST|TCAP-0001^Chamber|2|RV|
OBX|43|NM|TCAP-0002^Amplitude|2|6|v|
OBX|44|ST|TCAP-0003^Duration|2|1|ms|
OBX|45|ST|TCAP-0004^Polarity|2|B|
OBX|46|ID|TCAP-0005^Use For Graphing|2|Y|
OBX|47|ST|TCAP-0001^Chamber|3|LV|
OBX|48|NM|TCAP-0002^Amplitude|3|7|v|
OBX|49|ST|TCAP-0003^Duration|3|2|ms|
OBX|50|ST|TCAP-0004^Polarity|3|B|
OBX|51|ID|TCAP-0005^Use For Graphing|3|Y|
OBX|52|ST|DT-0001^Ventricular Fibrillation|1|3|
OBX|53|ST|DT-0002^Fast Vent Tachycardia|1|2|
OBX|54|ST|DT-0003^Slow Vent Tachycardia|1|2|
OBX|55|ST|DT-0005^Atrial Fibrillation|1|1|
OBX|56|ST|DT-0007^Atrial Tachycardia|1|1|
OBX|57|ST|DT-0008^Ext.HiRate Sus.Detect|1|2|
OBX|58|ST|DT-0009^Non Sus. Ventr Detect|1|1|
OBX|59|ST|DT-0010^Non Sus. Atrial Detect|1|1|
OBX|60|ST|DT-0011^AMS Episodes|1|10|
OBX|61|ST|DT-0012^Shocks Delivered Vent|1|7|
OBX|62|ST|DT-0013^Shocks Delivered Atrial|1|3|
OBX|63|ST|DT-0014^Shocks Aborted Vent|1|4|
OBX|64|ST|DT-0015^Shocks Aborted Atrial|1|2|
OBX|65|ST|DT-0016^ATP Episodes Ventricular|1|5|
OBX|66|ST|DT-0017^ATP Episodes Atrial|1|4|
OBX|67|ST|DT-0018^Percent Pacing Ventricular|1|18|pct|
OBX|68|ST|DT-0019^Percent Pacing Atrial|1|20|pct|
OBX|69|ST|TOT-0001^Shocks Delivered|1|10|
OBX|70|ST|TOT-0002^Shocks Aborted|1|6|
OBX|71|ST|TOT-0003^Test Charges|1|2|
OBX|72|ST|TOT-0004^Total Charges|1|44|
OBX|73|ST|TOT-0005^Cumulative Charge Time|1|2|sec|
OBX|74|TS|TOT-0006^Counters Cleared Date|1|20040414000000|
OBX|75|ST|TOT-0007^Charges (50-200)|1|442|
OBX|76|ST|TOT-0008^Charges (250-400)|1|42|
OBX|77|ST|TOT-0009^Charges (450-600)|1|13|
OBX|78|ST|TOT-0010^Charges (650-750)|1|15|
OBX|79|TS|EPH-0001^Last Interrogated|1|20061212000000|
OBX|80|TS|EPH-0002^Last Cleared Date|1|20061212000000|
OBX|81|ST|BRDY-0001^Pacing Mode|1|DDDR|
OBX|82|NM|BRDY-0002^Lower Rate|1|60|bpm|
OBX|83|NM|BRDY-0003^Tracking Rate|1|120|bpm|
OBX|84|NM|BRDY-0004^Max Sensor Rate|1|120|bpm|
OBX|85|ST|BRDY-0007^PMT Intervention|1|On|
OBX|86|ST|BRDY-0008^PVC Intervention|1|On|
OBX|87|ST|BRDY-0009^Dependency|1|Yes|
OBX|88|ST|BRDY-0010^Notes|1|testing brady notes|
OBX|89|ST|BSEN-0001^Chamber|1|RA|
OBX|90|NM|BSEN-0002^Amplitude|1|0.5|mv|
OBX|91|ST|BSEN-0003^Polarity|1|B|
OBX|92|NM|BSEN-0004^Refractory Period|1|310|ms|
OBX|93|NM|BSEN-0005^Blanking Period|1|240|ms|
OBX|94|ST|BSEN-0001^Chamber|2|RV|
OBX|95|NM|BSEN-0002^Amplitude|2|0.30|mv|
OBX|96|ST|BSEN-0003^Polarity|2|B|
OBX|97|NM|BSEN-0004^Refractory Period|2|300|ms|
OBX|98|NM|BSEN-0005^Blanking Period|2|240|ms|
OBX|99|ST|BSEN-0001^Chamber|3|LV|
OBX|100|NM|BSEN-0002^Amplitude|3|.4|mv|
OBX|101|ST|BSEN-0003^Polarity|3|B|
OBX|102|NM|BSEN-0004^Refractory Period|3|200|ms|
OBX|103|NM|BSEN-0005^Blanking Period|3|100|ms|
OBX|104|ST|BPAC-0001^Chamber|1|RA|
OBX|105|NM|BPAC-0002^Amplitude|1|2.5|v|
OBX|106|NM|BPAC-0003^Pulse Width|1|0.5|ms|
OBX|107|ST|BPAC-0004^Polarity|1|B|
OBX|108|ST|BPAC-0001^Chamber|2|RV|
OBX|109|NM|BPAC-0002^Amplitude|2|2.5|v|
OBX|110|NM|BPAC-0003^Pulse Width|2|0.5|ms|
OBX|111|ST|BPAC-0004^Polarity|2|B|
OBX|112|ST|BPAC-0001^Chamber|3|LV|
OBX|113|NM|BPAC-0002^Amplitude|3|3.0|v|
OBX|114|NM|BPAC-0003^Pulse Width|3|1.2|ms|
OBX|115|ST|BPAC-0004^Polarity|3|B|
OBX|116|ST|BMOD-0001^Threshold|1|medium|
OBX|117|ST|BMOD-0002^Slope|1|7|
OBX|118|ST|BMOD-0003^Acceleration Reaction|1|0.5|
OBX|119|ST|BMOD-0004^Deceleration Recovery|1|5 mins|
OBX|120|NM|BMOD-0005^ADL Rate|1|22|bpm|
OBX|121|NM|BAVD-0001^Sensed AV Delay|1|150|ms|
OBX|122|NM|BAVD-0002^Paced AV Delay|1|180|ms|
OBX|123|ST|BAVD-0003^Adaptive AVDelay Status|1|On|
OBX|124|NM|BAVD-0004^Adaptive Rate Minimum|1|12|bpm|
OBX|125|NM|BAVD-0005^Adaptive Rate Maximum|1|20|bpm|
OBX|126|NM|BAVD-0006^Adaptive Sensed Minumum|1|100|ms|
OBX|127|NM|BAVD-0007^Adaptive Paced Minimum|1|120|ms|
OBX|128|NM|BAVD-0008^VVDelay|1|111|ms|
OBX|129|NM|BAMS-0001^Rate|1|150|bpm|
OBX|130|NM|BAMS-0002^Duration|1|120|ms|
OBX|131|NM|BAMS-0003^Fallback Rate|1|100|bpm|
OBX|132|ST|TACH-0001^Detection Status Ventricular|1|2 - Zone|
OBX|133|ST|TACH-0002^Detection Status Atrial|1|1 - Zone|
OBX|134|ST|TACH-0003^Therapy Status Ventricular|1|Enabled|
OBX|135|ST|TACH-0004^Therapy Status Atrial|1|Monitor|
OBX|136|ST|TACH-0005^Commentary|1|testing configuration comments|
OBX|137|ST|TVF-0001^Zone Type|1|VF|
OBX|138|ST|TVF-0002^Therapy Configuration|1|4 Shocks|
OBX|139|NM|TVF-0003^Detection Interval|1|320|ms|
OBX|140|ST|TVF-0004^Detection Duration|1|18/24|
OBX|141|ST|TVF-0005^Redetection Duration|1|12/16|
OBX|142|ID|TVF-0006^Committed|1|Y|
OBX|143|NM|TVFS-0001^Shock Therapy Number|1.1|1|
OBX|144|ID|TVFS-0002^Status|1.1|Y|
OBX|145|NM|TVFS-0003^Shock Energy|1.1|30|j|
OBX|146|ST|TVFS-0004^Waveform|1.1|Biphasic|
OBX|147|ST|TVFS-0007^Pathway|1.1|B > AX|
OBX|148|NM|TVFS-0001^Shock Therapy Number|1.2|2|
OBX|149|ID|TVFS-0002^Status|1.2|Y|
OBX|150|NM|TVFS-0003^Shock Energy|1.2|30|j|
OBX|151|ST|TVFS-0004^Waveform|1.2|Biphasic|
OBX|152|ST|TVFS-0007^Pathway|1.2|B > AX|
OBX|153|NM|TVFS-0001^Shock Therapy Number|1.3|3|
OBX|154|ID|TVFS-0002^Status|1.3|Y|
OBX|155|NM|TVFS-0003^Shock Energy|1.3|30|j|
OBX|156|ST|TVFS-0004^Waveform|1.3|Biphasic|
OBX|157|ST|TVFS-0007^Pathway|1.3|B > AX|
OBX|158|NM|TVFS-0001^Shock Therapy Number|1.4|4|
OBX|159|ID|TVFS-0002^Status|1.4|Y|
OBX|160|NM|TVFS-0003^Shock Energy|1.4|30|j|
OBX|161|ST|TVFS-0004^Waveform|1.4|Biphasic|
OBX|162|ST|TVFS-0007^Pathway|1.4|B > AX|
OBX|163|NM|TVFS-0001^Shock Therapy Number|1.5|5|
OBX|164|ID|TVFS-0002^Status|1.5|Y|
OBX|165|NM|TVFS-0003^Shock Energy|1.5|30|j|
OBX|166|ST|TVFS-0004^Waveform|1.5|Biphasic|
OBX|167|ST|TVFS-0007^Pathway|1.5|B > AX|
OBX|168|NM|TVFS-0001^Shock Therapy Number|1.6|6|
OBX|169|ID|TVFS-0002^Status|1.6|Y|
OBX|170|NM|TVFS-0003^Shock Energy|1.6|30|j|
OBX|171|ST|TVFS-0004^Waveform|1.6|Biphasic|
OBX|172|ST|TVFS-0007^Pathway|1.6|AX > B|
OBX|173|ST|TZON-0001^Zone Type|1|FastVT|
OBX|174|ST|TZON-0002^Therapy Configuration|1|N/A|
OBX|175|ST|TZON-0001^Zone Type|2|SlowVT|
OBX|176|ST|TZON-0002^Therapy Configuration|2|ATP + 5 Shocks|
OBX|177|NM|TZON-0003^Detection Interval|2|400|ms|
OBX|178|ST|TZON-0004^Detection Duration|2|16|
OBX|179|ST|TZON-0005^Redetection Duration|2|12|
OBX|180|NM|TZON-0007^EHR SRD Rate|2|100|bpm|
OBX|181|NM|TZON-0008^EHR SRD Duration|2|120|ms|
OBX|182|ST|TZON-0009^Sudden Onset Criteria|2|150|%|
OBX|183|ST|TZON-0010^Rate Stability Criteria|2|80|ms|
OBX|184|ST|TZON-0011^QRS Morphology Criteria|2|110|
OBX|185|NM|TZAT-0001^ATP Therapy Number|2.1|1|
OBX|186|ID|TZAT-0002^Status|2.1|Y|
OBX|187|ST|TZAT-0003^Therapy Type|2.1|Burst|
OBX|188|NM|TZAT-0004^Stimuli Count|2.1|8|
OBX|189|NM|TZAT-0005^Coupling Interval|2.1|88|pct|
OBX|190|NM|TZAT-0013^Number Of Sequences|2.1|2|
OBX|191|ST|TZAT-0017^Sequence|2.1|Decrement|
OBX|192|ID|TZAT-0018^Smart Mode|2.1|N|
OBX|193|NM|TZST-0001^Shock Therapy Number|2.2|2|
OBX|194|ID|TZST-0002^Status|2.2|Y|
OBX|195|NM|TZST-0003^Shock Energy|2.2|30|j|
OBX|196|ST|TZST-0004^Waveform|2.2|Biphasic|
OBX|197|ST|TZST-0007^Pathway|2.2|B > AX|
OBX|198|NM|TZST-0001^Shock Therapy Number|2.3|3|
OBX|199|ID|TZST-0002^Status|2.3|Y|
OBX|200|NM|TZST-0003^Shock Energy|2.3|30|j|
OBX|201|ST|TZST-0004^Waveform|2.3|Biphasic|
OBX|202|ST|TZST-0007^Pathway|2.3|B > AX|
OBX|203|NM|TZST-0001^Shock Therapy Number|2.4|4|
OBX|204|ID|TZST-0002^Status|2.4|Y|
OBX|205|NM|TZST-0003^Shock Energy|2.4|30|j|
OBX|206|ST|TZST-0004^Waveform|2.4|Biphasic|
OBX|207|ST|TZST-0007^Pathway|2.4|B > AX|
OBX|208|NM|TZST-0001^Shock Therapy Number|2.5|5|
OBX|209|ID|TZST-0002^Status|2.5|Y|
OBX|210|NM|TZST-0003^Shock Energy|2.5|30|j|
OBX|211|ST|TZST-0004^Waveform|2.5|Biphasic|
OBX|212|ST|TZST-0007^Pathway|2.5|B > AX|
OBX|213|NM|TZST-0001^Shock Therapy Number|2.6|6|
OBX|214|ID|TZST-0002^Status|2.6|Y|
OBX|215|NM|TZST-0003^Shock Energy|2.6|30|j|
OBX|216|ST|TZST-0004^Waveform|2.6|Biphasic|
OBX|217|NM|TZST-0005^Pulse Width Positive|2.6|100|ms|
OBX|218|NM|TZST-0006^Pulse Width Negative|2.6|120|ms|
OBX|219|ST|TZST-0007^Pathway|2.6|AX > B|
OBX|220|NM|TZST-0008^Cardioversion Delay|2.6|111|ms|
OBX|221|ST|TZON-0001^Zone Type|3|VSlowVT|
OBX|222|ST|TZON-0002^Therapy Configuration|3|N/A|
OBX|223|ST|TZON-0001^Zone Type|4|AFib|
OBX|224|ST|TZON-0002^Therapy Configuration|4|Monitor|
OBX|225|NM|TZON-0003^Detection Interval|4|400|ms|
OBX|226|ST|TZON-0004^Detection Duration|4|16|
OBX|227|ST|TZON-0005^Redetection Duration|4|12|
OBX|228|NM|TZON-0007^EHR SRD Rate|4|100|bpm|
OBX|229|NM|TZON-0008^EHR SRD Duration|4|180|ms|
OBX|230|ST|TZON-0009^Sudden Onset Criteria|4|150|%|
OBX|231|ST|TZON-0010^Rate Stability Criteria|4|111|ms|
OBX|232|ST|TZON-0011^QRS Morphology Criteria|4|112|
OBX|233|NM|TZST-0001^Shock Therapy Number|4.1|1|
OBX|234|ID|TZST-0002^Status|4.1|Y|
OBX|235|NM|TZST-0003^Shock Energy|4.1|100|j|
OBX|236|ST|TZST-0004^Waveform|4.1|Biphasic|
OBX|237|NM|TZST-0005^Pulse Width Positive|4.1|111|ms|
OBX|238|NM|TZST-0006^Pulse Width Negative|4.1|120|ms|
OBX|239|ST|TZST-0007^Pathway|4.1|Reversed|
OBX|240|NM|TZST-0008^Cardioversion Delay|4.1|50|ms|
OBX|241|NM|TZST-0001^Shock Therapy Number|4.2|2|
OBX|242|ID|TZST-0002^Status|4.2|Y|
OBX|243|NM|TZST-0003^Shock Energy|4.2|100|j|
OBX|244|ST|TZST-0004^Waveform|4.2|Biphasic|
OBX|245|NM|TZST-0005^Pulse Width Positive|4.2|111|ms|
OBX|246|NM|TZST-0006^Pulse Width Negative|4.2|120|ms|
OBX|247|ST|TZST-0007^Pathway|4.2|Reversed|
OBX|248|NM|TZST-0008^Cardioversion Delay|4.2|50|ms|
OBX|249|ST|TZON-0001^Zone Type|5|AFlutter|
OBX|250|ST|TZON-0002^Therapy Configuration|5|1 Shock|
OBX|251|NM|TZAT-0001^ATP Therapy Number|5.1|1|
OBX|252|ID|TZAT-0002^Status|5.1|Y|
OBX|253|ST|TZAT-0003^Therapy Type|5.1|Burst|
OBX|254|NM|TZAT-0004^Stimuli Count|5.1|4|
OBX|255|NM|TZAT-0005^Coupling Interval|5.1|1|pct|
OBX|256|NM|TZAT-0006^Coupling Interval Decrement|5.1|8|ms|
OBX|257|NM|TZAT-0007^Burst Cycle Length|5.1|6|pct|
OBX|258|NM|TZAT-0010^Ramp Decrement|5.1|5|ms|
OBX|259|NM|TZAT-0011^Interval Decrement|5.1|100|ms|
OBX|260|NM|TZAT-0012^Minimum Burst Cycle Length|5.1|111|ms|
OBX|261|NM|TZAT-0013^Number Of Sequences|5.1|150|
OBX|262|NM|TZAT-0014^Maximum Number Of Pulses|5.1|170|
OBX|263|ST|TZAT-0015^Pulse Increment|5.1|171|
OBX|264|NM|TZAT-0016^Scan Decrement|5.1|1|ms|
OBX|265|ST|TZAT-0017^Sequence|5.1|Decrement|
OBX|266|ID|TZAT-0018^Smart Mode|5.1|N|
OBX|267|NM|TZAT-0019^Output Amplitude|5.1|5|v|
OBX|268|NM|TZAT-0020^Output Duration|5.1|10|ms|
OBX|269|NM|TZST-0001^Shock Therapy Number|5.2|2|
OBX|270|ID|TZST-0002^Status|5.2|Y|
OBX|271|NM|TZST-0003^Shock Energy|5.2|99|j|
OBX|272|ST|TZST-0004^Waveform|5.2|Biphasic|
OBX|273|NM|TZST-0005^Pulse Width Positive|5.2|25|ms|
OBX|274|NM|TZST-0006^Pulse Width Negative|5.2|11|ms|
OBX|275|ST|TZST-0007^Pathway|5.2|AX > B|
OBX|276|NM|TZST-0008^Cardioversion Delay|5.2|20|ms|
OBX|277|ST|TZON-0001^Zone Type|6|ATach|
OBX|278|ST|TZON-0002^Therapy Configuration|6|1 Shock|
OBX|279|NM|TZON-0003^Detection Interval|6|1304.3|ms|
OBX|280|ST|TZON-0004^Detection Duration|6|464|
OBX|281|ST|TZON-0005^Redetection Duration|6|6446|
OBX|282|NM|TZON-0007^EHR SRD Rate|6|454|bpm|
OBX|283|NM|TZON-0008^EHR SRD Duration|6|5445|ms|
OBX|284|ST|TZON-0009^Sudden Onset Criteria|6|45|%|
OBX|285|ST|TZON-0010^Rate Stability Criteria|6|1212|ms|
OBX|286|ST|TZON-0011^QRS Morphology Criteria|6|1212|
OBX|287|NM|TZST-0001^Shock Therapy Number|6.1|1|
OBX|288|ID|TZST-0002^Status|6.1|Y|
OBX|289|NM|TZST-0003^Shock Energy|6.1|121|j|
OBX|290|ST|TZST-0004^Waveform|6.1|Biphasic|
OBX|291|NM|TZST-0005^Pulse Width Positive|6.1|112|ms|
OBX|292|NM|TZST-0006^Pulse Width Negative|6.1|212|ms|
OBX|293|ST|TZST-0007^Pathway|6.1|B > AX|
OBX|294|NM|TZST-0008^Cardioversion Delay|6.1|456456|ms|
OBX|295|NM|TZAT-0001^ATP Therapy Number|6.2|2|
OBX|296|ID|TZAT-0002^Status|6.2|Y|
OBX|297|ST|TZAT-0003^Therapy Type|6.2|Ramp|
OBX|298|NM|TZAT-0004^Stimuli Count|6.2|64|
OBX|299|NM|TZAT-0005^Coupling Interval|6.2|464|pct|
OBX|300|NM|TZAT-0006^Coupling Interval Decrement|6.2|4545|ms|
OBX|301|NM|TZAT-0007^Burst Cycle Length|6.2|4|pct|
OBX|302|NM|TZAT-0010^Ramp Decrement|6.2|45|ms|
OBX|303|NM|TZAT-0011^Interval Decrement|6.2|54|ms|
OBX|304|NM|TZAT-0012^Minimum Burst Cycle Length|6.2|321|ms|
OBX|305|NM|TZAT-0013^Number Of Sequences|6.2|3|
OBX|306|NM|TZAT-0014^Maximum Number Of Pulses|6.2|12|
OBX|307|ST|TZAT-0015^Pulse Increment|6.2|10|
OBX|308|NM|TZAT-0016^Scan Decrement|6.2|1|ms|
OBX|309|ST|TZAT-0017^Sequence|6.2|Decrement|
OBX|310|ID|TZAT-0018^Smart Mode|6.2|N|
OBX|311|NM|TZAT-0019^Output Amplitude|6.2|89|v|
OBX|312|NM|TZAT-0020^Output Duration|6.2|9|ms|";
            // Adds the patient for the remote ICD message. Its PID-3 value 105 is not shared with
            // any other message here, so this patient is the only one added for that identifier
            // value.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_ICD_Remote", false);
            // In this run, zones 1 and 3 carry only TZON-0001 and TZON-0002 with the value N/A.
            // Zone 6 lists shock item 6.1 before ATP item 6.2, so shock and ATP items within a
            // zone appear in no fixed order. Some values are far from the others, such as a 456456
            // ms cardioversion delay and a 1304.3 ms detection interval, and the test still
            // expects success.
            RunAgent();
            // The expected count is now 5, which means every message up to and including this
            // remote ICD message was counted as exactly one success.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // Miscellaneous-event message with five OBR groups: an ICD device observation with 16
            // OBX rows and three lead observations with 15 rows each, all of them carrying a
            // DEV-0015 secondary-physician row besides DEV-0014, and an EVAL10 evaluation with
            // only 5 rows. PID-3 is 102, which only this message uses. The ICD commentary again
            // uses the \F\ field-separator escape.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124173228.9993||ORU^R01|771d84f8-43da-41cc-adc8-15f00e0c89a6|P|2.3.1|
PID|||102||<LastName>^ORU_R01_Paceart_Misc_Event^P||<DOB>|M|||500 Example St SW^^Eden Point^MN^55871||(555)010-0005|
OBR|1||{<NewGuid>}|DEV1^ICD Device Observation|||20070124173226|||||||||<Provider>||||||20070124173226||||||3245^Brandt^^Olive^^^MD|
OBX|1|CE|DEV-0001^Type|1|ICD^Implantable Cardiac Device|
OBX|2|ST|DEV-0002^Manufacturer|1|Guidant|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|VVED \F\ HV: DF-1 (two ports), S: LV-1 (LV) IS-1 BI (RV) IS-1 BI (RA) \F\ Monophasic/Biphasic \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|H179 Contak Renewal 3 HE LV-1|
OBX|5|ST|DEV-0005^Serial Number|1|105001|
OBX|6|DT|DEV-0006^Implant Date|1|20030703|
OBX|7|ST|DEV-0008^Location|1|Left Abdomen|
OBX|8|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|9|XCN|DEV-0015^Sec. Implanting Physician|1|<Provider>|
OBX|10|ID|DEV-0020^Bi-Ventricular|1|Y|
OBX|11|ID|DEV-0021^Remote Followup Enabled|1|N|
OBX|12|NM|DEV-0023^Warranty|1|0|
OBX|13|NM|DEV-0026^EOL Charge Time|1|30|
OBX|14|NM|DEV-0027^EOL Voltage|1|2.18|
OBX|15|NM|DEV-0028^ERT Charge Time|1|13|
OBX|16|NM|DEV-0029^ERT Voltage|1|2.5|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070124173226|||||||||<Provider>||||||20070124173226||||||3245^Brandt^^Olive^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Guidant|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Tripolar \F\ HV: DF-1 (two pins), S: IS-1 BI \F\ RV Endo \F\  \F\ Tines \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|0149 Endotak Reliance|
OBX|5|ST|DEV-0005^Serial Number|1|105002|
OBX|6|DT|DEV-0006^Implant Date|1|20030703|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Cardiac Vein (Left)|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|S/HV|
OBX|10|ST|DEV-0010^Polarity|1|Tripolar|
OBX|11|ST|DEV-0012^Connect|1|ICD|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|XCN|DEV-0015^Sec. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070124173226|||||||||<Provider>||||||20070124173226||||||3245^Brandt^^Olive^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Cardiac Pacemakers Incorporated (Guidant)|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\  \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|4474 Fineline II EZ|
OBX|5|ST|DEV-0005^Serial Number|1|DC10503|
OBX|6|DT|DEV-0006^Implant Date|1|20030703|
OBX|7|ST|DEV-0007^Chamber Location|1|Atrium|
OBX|8|ST|DEV-0008^Location|1|Right Appendage|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|ICD|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|XCN|DEV-0015^Sec. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|DEV3^Lead Device Observation|||20070124173226|||||||||<Provider>||||||20070124173226||||||3245^Brandt^^Olive^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Guidant|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Unipolar \F\ LV-1 \F\ CV Endo \F\  \F\ Tines \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|4513 EasyTrak|
OBX|5|ST|DEV-0005^Serial Number|1|105004|
OBX|6|DT|DEV-0006^Implant Date|1|20030703|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Apex|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Unipolar|
OBX|11|ST|DEV-0012^Connect|1|ICD|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|XCN|DEV-0015^Sec. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|5||{<NewGuid>}|EVAL10^Miscellaneous Evaluation|||20060810093100|||||||||<Provider>||||||20070124173226||||||3245^Brandt^^Olive^^^MD||||||T. Marlow,RN|
OBX|1|TS|EVAL-0001^Date of event|1|20060810093100|
OBX|2|ID|EVAL-0003^Cardio Voice|1|N|
OBX|3|ST|EVAL-0004^Operator|1|T. Marlow,RN|
OBX|4|ST|EVAL-0021^Description|1|New atrial fibrillation|
OBX|5|ST|EVAL-0022^Eval Commentary|1|Patinet has had a new episode of atrial fibrillation lasting for greather than 48 hours.  The decision for Coumadin should be assessed.|";

            // Adds the patient for the miscellaneous-event message, whose PID-3 102 appears only
            // here.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Misc_Event", false);
            // This run's evaluation has no EVAL-0002 event-type row and uses an EVAL-0021
            // description row instead. Its operator value contains a comma, which has no special
            // meaning under the MSH-2 encoding characters ^~\&, so the comma stays inside a single
            // component.
            RunAgent();
            // The expected count is now 6. The five messages that follow describe pacemaker
            // devices, except the last one, whose device record is an ICD.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // Pacemaker clinic message with five OBR groups: a DEV2 device observation with 13 OBX
            // rows, two lead observations with 14 rows each, a transmitter observation with 8
            // rows, and an EVAL4 evaluation with 120 rows. The transmitter has no DEV-0003 row, so
            // its model is OBX 3 rather than OBX 4. PID-3 is 109, and the next two messages repeat
            // it with the same address and the same device serial values.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124171324.0232||ORU^R01|b4bfd6d4-e9c7-4776-8dc5-000188974357|P|2.3.1|
PID|||109||<LastName>^ORU_R01_Paceart_Pacemaker_Clinic^D||<DOB>|M|||PO Box 100^^Anoka^MN^55448||(555)010-0006|
OBR|1||{<NewGuid>}|DEV2^Pacemaker Device Observation|||20070124171320|||||||||<Provider>||||||20070124171320|
OBX|1|CE|DEV-0001^Type|1|IPG^Pacemaker|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|DDD/RO or SSI/R \F\ Threshold Margin Test with magnet application is 3 (sets of) asynchronous pulses at a rate of 100 ppm. The first two sequence of pulses are delivered at the programmed amp. The third sequence of pulses at a 20% reduction of the programmed amp|
OBX|4|ST|DEV-0004^Model|1|KDR901 Kappa 900 DR |
OBX|5|ST|DEV-0005^Serial Number|1|PKM100001|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0008^Location|1|Left Chest|
OBX|8|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|9|ID|DEV-0020^Bi-Ventricular|1|N|
OBX|10|ID|DEV-0021^Remote Followup Enabled|1|Y|
OBX|11|NM|DEV-0023^Warranty|1|0|
OBX|12|ST|DEV-0024^BOL Characteristics|1|85 ppm (DOO/SOO)|
OBX|13|ST|DEV-0025^EOL Characteristics|1|65 ppm (VOO)|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070124171320|||||||||<Provider>||||||20070124171320|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5076 CapSureFix Novus|
OBX|5|ST|DEV-0005^Serial Number|1|PJN112002|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Apex|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|Pacemaker|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070124171320|||||||||<Provider>||||||20070124171320|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5076 CapSureFix Novus|
OBX|5|ST|DEV-0005^Serial Number|1|PJN112003|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Septum|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|Pacemaker|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070124171320|||||||||<Provider>||||||20070124171320|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0004^Model|1|9531PW Teletrace|
OBX|4|ST|DEV-0005^Serial Number|1|112004|
OBX|5|DT|DEV-0031^Date Given|1|20010718|
OBX|6|NM|DEV-0032^Acquisition Speed|1|1|
OBX|7|ST|DEV-0033^Transmission Format|1|SingleLead|
OBX|8|NM|DEV-0034^Default Gain|1|1|
OBR|5||{<NewGuid>}|EVAL4^Pacemaker (Clinic) Evaluation|||20050505160400|||||||||<Provider>||||||20070124171320||||||||||||Alan Pike, RN|
OBX|1|TS|EVAL-0001^Date of event|1|20050505160400|
OBX|2|ST|EVAL-0002^Event Type|1|Clinic|
OBX|3|ID|EVAL-0003^Cardio Voice|1|N|
OBX|4|ST|EVAL-0004^Operator|1|Alan Pike, RN|
OBX|5|NM|EVAL-0008^Demand Interval|1|833.3|ms|
OBX|6|NM|EVAL-0009^Demand AV Delay|1|50|ms|
OBX|7|NM|EVAL-0010^Magnet Interval|1|705.8|ms|
OBX|8|NM|EVAL-0011^Magnet AV Delay|1|60|ms|
OBX|9|NM|EVAL-0012^Magnet Atrial Pulse dur|1|40|ms|
OBX|10|NM|EVAL-0013^Magnet Vent Pulse Dur|1|20|ms|
OBX|11|ST|EVAL-0014^Atrial Capture|1|Y|
OBX|12|ST|EVAL-0015^Atrial Sensing|1|Y|
OBX|13|ST|EVAL-0016^Ventricular Capture|1|Y|
OBX|14|ST|EVAL-0017^Ventricular Sensing|1|Y|
OBX|15|ST|EVAL-0018^Blood Pressure|1|100/60|
OBX|16|ST|EVAL-0020^Rhythm|1|SR|
OBX|17|ST|EVAL-0022^Eval Commentary|1|This represents a normal pacemaker check.  Good sensing and capture thresholds are present.  The battery status continues to be normal.  Counters:  21 mode switch episodes, < 1% of totatl time.  We will follow the patient transtelephonically and annually in the device clinic.|
OBX|18|NM|TEL-0001^Percent Pacing Atrial|1|2|
OBX|19|NM|TEL-0002^Percent Pacing Ventricular|1|100|
OBX|20|NM|TEL-0013^Battery Voltage|1|3.008|v|
OBX|21|NM|TEL-0014^Battery Impedance|1|40|ohm|
OBX|22|ST|LEAD-0001^Chamber|1|RA|
OBX|23|NM|LEAD-0002^Bipolar Impedance|1|557|ohm|
OBX|24|ST|LEAD-0001^Chamber|2|RV|
OBX|25|NM|LEAD-0002^Bipolar Impedance|2|547|ohm|
OBX|26|ST|TSEN-0001^Chamber|1|RA|
OBX|27|NM|TSEN-0002^Amplitude millivolts|1|4|mv|
OBX|28|ST|TSEN-0003^Polarity|1|B|
OBX|29|ID|TSEN-0004^Use For Graphing|1|Y|
OBX|30|ST|TSEN-0001^Chamber|2|RA|
OBX|31|NM|TSEN-0002^Amplitude millivolts|2|2|mv|
OBX|32|ST|TSEN-0003^Polarity|2|U|
OBX|33|ID|TSEN-0004^Use For Graphing|2|N|
OBX|34|ST|TSEN-0001^Chamber|3|RV|
OBX|35|NM|TSEN-0002^Amplitude millivolts|3|15|mv|
OBX|36|ST|TSEN-0003^Polarity|3|B|
OBX|37|ID|TSEN-0004^Use For Graphing|3|Y|
OBX|38|ST|TSEN-0001^Chamber|4|RV|
OBX|39|NM|TSEN-0002^Amplitude millivolts|4|3|mv|
OBX|40|ST|TSEN-0003^Polarity|4|U|
OBX|41|ID|TSEN-0004^Use For Graphing|4|N|
OBX|42|ST|TSEN-0001^Chamber|5|LV|
OBX|43|NM|TSEN-0002^Amplitude millivolts|5|4|mv|
OBX|44|ST|TSEN-0003^Polarity|5|B|
OBX|45|ID|TSEN-0004^Use For Graphing|5|Y|
OBX|46|ST|TSEN-0001^Chamber|6|LV|
OBX|47|NM|TSEN-0002^Amplitude millivolts|6|6.1|mv|
OBX|48|ST|TSEN-0003^Polarity|6|U|
OBX|49|ID|TSEN-0004^Use For Graphing|6|N|
OBX|50|ST|TCAP-0001^Chamber|1|RA|
OBX|51|NM|TCAP-0002^Amplitude|1|2.5|v|
OBX|52|ST|TCAP-0003^Duration|1|0.4|ms|
OBX|53|ST|TCAP-0004^Polarity|1|B|
OBX|54|ID|TCAP-0005^Use For Graphing|1|Y|
OBX|55|ST|TCAP-0001^Chamber|2|RV|
OBX|56|NM|TCAP-0002^Amplitude|2|5|v|
OBX|57|ST|TCAP-0003^Duration|2|0.3|ms|
OBX|58|ST|TCAP-0004^Polarity|2|B|
OBX|59|ID|TCAP-0005^Use For Graphing|2|Y|
OBX|60|ST|TCAP-0001^Chamber|3|RV|
OBX|61|NM|TCAP-0002^Amplitude|3|5|v|
OBX|62|ST|TCAP-0003^Duration|3|0.25|ms|
OBX|63|ST|TCAP-0004^Polarity|3|B|
OBX|64|ID|TCAP-0005^Use For Graphing|3|Y|
OBX|65|ST|TCAP-0001^Chamber|4|RV|
OBX|66|NM|TCAP-0002^Amplitude|4|2.5|v|
OBX|67|ST|TCAP-0003^Duration|4|0.4|ms|
OBX|68|ST|TCAP-0004^Polarity|4|B|
OBX|69|ID|TCAP-0005^Use For Graphing|4|Y|
OBX|70|ST|BRDY-0001^Pacing Mode|1|DDD|
OBX|71|NM|BRDY-0002^Lower Rate|1|60|bpm|
OBX|72|NM|BRDY-0003^Tracking Rate|1|140|bpm|
OBX|73|NM|BRDY-0004^Max Sensor Rate|1|140|bpm|
OBX|74|NM|BRDY-0005^Hysteresis Rate|1|NA/0|bpm|
OBX|75|ST|BRDY-0007^PMT Intervention|1|Off|
OBX|76|ST|BRDY-0008^PVC Intervention|1|On|
OBX|77|ST|BRDY-0009^Dependency|1|No|
OBX|78|ST|BRDY-0010^Notes|1|V. Pacing Config: RV+LV, First Chamber Paced: LV|
OBX|79|ST|BSEN-0001^Chamber|1|RA|
OBX|80|NM|BSEN-0002^Amplitude|1|1.00|mv|
OBX|81|ST|BSEN-0003^Polarity|1|B|
OBX|82|NM|BSEN-0004^Refractory Period|1|Auto|ms|
OBX|83|NM|BSEN-0005^Blanking Period|1|160|ms|
OBX|84|ST|BSEN-0001^Chamber|2|RV|
OBX|85|NM|BSEN-0002^Amplitude|2|2.80|mv|
OBX|86|ST|BSEN-0003^Polarity|2|B|
OBX|87|NM|BSEN-0004^Refractory Period|2|230|ms|
OBX|88|NM|BSEN-0005^Blanking Period|2|28|ms|
OBX|89|ST|BSEN-0001^Chamber|3|LV|
OBX|90|NM|BSEN-0002^Amplitude|3|3.1|mv|
OBX|91|ST|BSEN-0003^Polarity|3|B|
OBX|92|NM|BSEN-0004^Refractory Period|3|230|ms|
OBX|93|NM|BSEN-0005^Blanking Period|3|28|ms|
OBX|94|ST|BPAC-0001^Chamber|1|RA|
OBX|95|NM|BPAC-0002^Amplitude|1|2.50|v|
OBX|96|NM|BPAC-0003^Pulse Width|1|0.40|ms|
OBX|97|ST|BPAC-0004^Polarity|1|B|
OBX|98|ST|BPAC-0001^Chamber|2|RV|
OBX|99|NM|BPAC-0002^Amplitude|2|3.50|v|
OBX|100|NM|BPAC-0003^Pulse Width|2|0.40|ms|
OBX|101|ST|BPAC-0004^Polarity|2|B|
OBX|102|ST|BPAC-0001^Chamber|3|LV|
OBX|103|NM|BPAC-0002^Amplitude|3|5.00|v|
OBX|104|NM|BPAC-0003^Pulse Width|3|0.40|ms|
OBX|105|ST|BMOD-0001^Threshold|1|Medium/Low|
OBX|106|ST|BMOD-0002^Slope|1|2|
OBX|107|ST|BMOD-0003^Acceleration Reaction|1|30|
OBX|108|ST|BMOD-0004^Deceleration Recovery|1|Exercise|
OBX|109|NM|BMOD-0005^ADL Rate|1|60|bpm|
OBX|110|NM|BAVD-0001^Sensed AV Delay|1|140|ms|
OBX|111|NM|BAVD-0002^Paced AV Delay|1|180|ms|
OBX|112|ST|BAVD-0003^Adaptive AVDelay Status|1|On|
OBX|113|NM|BAVD-0004^Adaptive Rate Minimum|1|70|bpm|
OBX|114|NM|BAVD-0005^Adaptive Rate Maximum|1|150|bpm|
OBX|115|NM|BAVD-0006^Adaptive Sensed Minumum|1|50|ms|
OBX|116|NM|BAVD-0007^Adaptive Paced Minimum|1|90|ms|
OBX|117|NM|BAVD-0008^VVDelay|1|4|ms|
OBX|118|NM|BAMS-0001^Rate|1|170|bpm|
OBX|119|NM|BAMS-0002^Duration|1|No Delay|ms|
OBX|120|NM|BAMS-0003^Fallback Rate|1|110|bpm|";

            // Adds the first of three patients for PID-3 109. The next two blocks add one each,
            // and only the given name differs among the three.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Pacemaker_Clinic", false);
            // This evaluation has LEAD- impedance groups, and its TEL-0001 and TEL-0002 NM rows
            // have an empty units field. It carries no tachy-zone rows. BPAC group 3 has no
            // BPAC-0004 polarity row, while groups 1 and 2 do. NM rows also hold the text values
            // Auto for BSEN-0004 and No Delay for BAMS-0002.
            RunAgent();
            // The expected count is now 7, the first of three assertions over messages that share
            // PID-3 109.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // Pacemaker implant message with the same OBR layout and OBX counts as the clinic
            // message before it. The differences are the MSH time and control ID, the PID-5 given
            // name, OBR 5 coded EVAL11 with event type Implant, and the DEV-0014 row of lead OBR
            // 2. That row spells out a provider value in its own components instead of the
            // <Provider> text that every other physician row in this test uses.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124171809.9313||ORU^R01|33aa7fa8-450a-4400-bbcb-772ca41e6eae|P|2.3.1|
PID|||109||<LastName>^ORU_R01_Paceart_Pacemaker_Implant^D||<DOB>|M|||PO Box 100^^Anoka^MN^55448||(555)010-0006|
OBR|1||{<NewGuid>}|DEV2^Pacemaker Device Observation|||20070124171808|||||||||<Provider>||||||20070124171808|
OBX|1|CE|DEV-0001^Type|1|IPG^Pacemaker|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|DDD/RO or SSI/R \F\ Threshold Margin Test with magnet application is 3 (sets of) asynchronous pulses at a rate of 100 ppm. The first two sequence of pulses are delivered at the programmed amp. The third sequence of pulses at a 20% reduction of the programmed amp|
OBX|4|ST|DEV-0004^Model|1|KDR901 Kappa 900 DR |
OBX|5|ST|DEV-0005^Serial Number|1|PKM100001|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0008^Location|1|Left Chest|
OBX|8|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|9|ID|DEV-0020^Bi-Ventricular|1|N|
OBX|10|ID|DEV-0021^Remote Followup Enabled|1|Y|
OBX|11|NM|DEV-0023^Warranty|1|0|
OBX|12|ST|DEV-0024^BOL Characteristics|1|85 ppm (DOO/SOO)|
OBX|13|ST|DEV-0025^EOL Characteristics|1|65 ppm (VOO)|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070124171808|||||||||<Provider>||||||20070124171808|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5076 CapSureFix Novus|
OBX|5|ST|DEV-0005^Serial Number|1|PJN112002|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Apex|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|Pacemaker|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|Missing^Provider^OnPurpose^^^^MD|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070124171808|||||||||<Provider>||||||20070124171808|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5076 CapSureFix Novus|
OBX|5|ST|DEV-0005^Serial Number|1|PJN112003|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Septum|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|Pacemaker|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070124171808|||||||||<Provider>||||||20070124171808|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0004^Model|1|9531PW Teletrace|
OBX|4|ST|DEV-0005^Serial Number|1|112004|
OBX|5|DT|DEV-0031^Date Given|1|20010718|
OBX|6|NM|DEV-0032^Acquisition Speed|1|1|
OBX|7|ST|DEV-0033^Transmission Format|1|SingleLead|
OBX|8|NM|DEV-0034^Default Gain|1|1|
OBR|5||{<NewGuid>}|EVAL11^Pacemaker (Implant) Evaluation|||20050505160400|||||||||<Provider>||||||20070124171808||||||||||||Alan Pike, RN|
OBX|1|TS|EVAL-0001^Date of event|1|20050505160400|
OBX|2|ST|EVAL-0002^Event Type|1|Implant|
OBX|3|ID|EVAL-0003^Cardio Voice|1|N|
OBX|4|ST|EVAL-0004^Operator|1|Alan Pike, RN|
OBX|5|NM|EVAL-0008^Demand Interval|1|833.3|ms|
OBX|6|NM|EVAL-0009^Demand AV Delay|1|50|ms|
OBX|7|NM|EVAL-0010^Magnet Interval|1|705.8|ms|
OBX|8|NM|EVAL-0011^Magnet AV Delay|1|60|ms|
OBX|9|NM|EVAL-0012^Magnet Atrial Pulse dur|1|40|ms|
OBX|10|NM|EVAL-0013^Magnet Vent Pulse Dur|1|20|ms|
OBX|11|ST|EVAL-0014^Atrial Capture|1|Y|
OBX|12|ST|EVAL-0015^Atrial Sensing|1|Y|
OBX|13|ST|EVAL-0016^Ventricular Capture|1|Y|
OBX|14|ST|EVAL-0017^Ventricular Sensing|1|Y|
OBX|15|ST|EVAL-0018^Blood Pressure|1|100/60|
OBX|16|ST|EVAL-0020^Rhythm|1|SR|
OBX|17|ST|EVAL-0022^Eval Commentary|1|This represents a normal pacemaker check.  Good sensing and capture thresholds are present.  The battery status continues to be normal.  Counters:  21 mode switch episodes, < 1% of totatl time.  We will follow the patient transtelephonically and annually in the device clinic.|
OBX|18|NM|TEL-0001^Percent Pacing Atrial|1|2|
OBX|19|NM|TEL-0002^Percent Pacing Ventricular|1|100|
OBX|20|NM|TEL-0013^Battery Voltage|1|3.008|v|
OBX|21|NM|TEL-0014^Battery Impedance|1|40|ohm|
OBX|22|ST|LEAD-0001^Chamber|1|RA|
OBX|23|NM|LEAD-0002^Bipolar Impedance|1|557|ohm|
OBX|24|ST|LEAD-0001^Chamber|2|RV|
OBX|25|NM|LEAD-0002^Bipolar Impedance|2|547|ohm|
OBX|26|ST|TSEN-0001^Chamber|1|RA|
OBX|27|NM|TSEN-0002^Amplitude millivolts|1|4|mv|
OBX|28|ST|TSEN-0003^Polarity|1|B|
OBX|29|ID|TSEN-0004^Use For Graphing|1|Y|
OBX|30|ST|TSEN-0001^Chamber|2|RA|
OBX|31|NM|TSEN-0002^Amplitude millivolts|2|2|mv|
OBX|32|ST|TSEN-0003^Polarity|2|U|
OBX|33|ID|TSEN-0004^Use For Graphing|2|N|
OBX|34|ST|TSEN-0001^Chamber|3|RV|
OBX|35|NM|TSEN-0002^Amplitude millivolts|3|15|mv|
OBX|36|ST|TSEN-0003^Polarity|3|B|
OBX|37|ID|TSEN-0004^Use For Graphing|3|Y|
OBX|38|ST|TSEN-0001^Chamber|4|RV|
OBX|39|NM|TSEN-0002^Amplitude millivolts|4|3|mv|
OBX|40|ST|TSEN-0003^Polarity|4|U|
OBX|41|ID|TSEN-0004^Use For Graphing|4|N|
OBX|42|ST|TSEN-0001^Chamber|5|LV|
OBX|43|NM|TSEN-0002^Amplitude millivolts|5|4|mv|
OBX|44|ST|TSEN-0003^Polarity|5|B|
OBX|45|ID|TSEN-0004^Use For Graphing|5|Y|
OBX|46|ST|TSEN-0001^Chamber|6|LV|
OBX|47|NM|TSEN-0002^Amplitude millivolts|6|6.1|mv|
OBX|48|ST|TSEN-0003^Polarity|6|U|
OBX|49|ID|TSEN-0004^Use For Graphing|6|N|
OBX|50|ST|TCAP-0001^Chamber|1|RA|
OBX|51|NM|TCAP-0002^Amplitude|1|2.5|v|
OBX|52|ST|TCAP-0003^Duration|1|0.4|ms|
OBX|53|ST|TCAP-0004^Polarity|1|B|
OBX|54|ID|TCAP-0005^Use For Graphing|1|Y|
OBX|55|ST|TCAP-0001^Chamber|2|RV|
OBX|56|NM|TCAP-0002^Amplitude|2|5|v|
OBX|57|ST|TCAP-0003^Duration|2|0.3|ms|
OBX|58|ST|TCAP-0004^Polarity|2|B|
OBX|59|ID|TCAP-0005^Use For Graphing|2|Y|
OBX|60|ST|TCAP-0001^Chamber|3|RV|
OBX|61|NM|TCAP-0002^Amplitude|3|5|v|
OBX|62|ST|TCAP-0003^Duration|3|0.25|ms|
OBX|63|ST|TCAP-0004^Polarity|3|B|
OBX|64|ID|TCAP-0005^Use For Graphing|3|Y|
OBX|65|ST|TCAP-0001^Chamber|4|RV|
OBX|66|NM|TCAP-0002^Amplitude|4|2.5|v|
OBX|67|ST|TCAP-0003^Duration|4|0.4|ms|
OBX|68|ST|TCAP-0004^Polarity|4|B|
OBX|69|ID|TCAP-0005^Use For Graphing|4|Y|
OBX|70|ST|BRDY-0001^Pacing Mode|1|DDD|
OBX|71|NM|BRDY-0002^Lower Rate|1|60|bpm|
OBX|72|NM|BRDY-0003^Tracking Rate|1|140|bpm|
OBX|73|NM|BRDY-0004^Max Sensor Rate|1|140|bpm|
OBX|74|NM|BRDY-0005^Hysteresis Rate|1|NA/0|bpm|
OBX|75|ST|BRDY-0007^PMT Intervention|1|Off|
OBX|76|ST|BRDY-0008^PVC Intervention|1|On|
OBX|77|ST|BRDY-0009^Dependency|1|No|
OBX|78|ST|BRDY-0010^Notes|1|V. Pacing Config: RV+LV, First Chamber Paced: LV|
OBX|79|ST|BSEN-0001^Chamber|1|RA|
OBX|80|NM|BSEN-0002^Amplitude|1|1.00|mv|
OBX|81|ST|BSEN-0003^Polarity|1|B|
OBX|82|NM|BSEN-0004^Refractory Period|1|Auto|ms|
OBX|83|NM|BSEN-0005^Blanking Period|1|160|ms|
OBX|84|ST|BSEN-0001^Chamber|2|RV|
OBX|85|NM|BSEN-0002^Amplitude|2|2.80|mv|
OBX|86|ST|BSEN-0003^Polarity|2|B|
OBX|87|NM|BSEN-0004^Refractory Period|2|230|ms|
OBX|88|NM|BSEN-0005^Blanking Period|2|28|ms|
OBX|89|ST|BSEN-0001^Chamber|3|LV|
OBX|90|NM|BSEN-0002^Amplitude|3|3.1|mv|
OBX|91|ST|BSEN-0003^Polarity|3|B|
OBX|92|NM|BSEN-0004^Refractory Period|3|230|ms|
OBX|93|NM|BSEN-0005^Blanking Period|3|28|ms|
OBX|94|ST|BPAC-0001^Chamber|1|RA|
OBX|95|NM|BPAC-0002^Amplitude|1|2.50|v|
OBX|96|NM|BPAC-0003^Pulse Width|1|0.40|ms|
OBX|97|ST|BPAC-0004^Polarity|1|B|
OBX|98|ST|BPAC-0001^Chamber|2|RV|
OBX|99|NM|BPAC-0002^Amplitude|2|3.50|v|
OBX|100|NM|BPAC-0003^Pulse Width|2|0.40|ms|
OBX|101|ST|BPAC-0004^Polarity|2|B|
OBX|102|ST|BPAC-0001^Chamber|3|LV|
OBX|103|NM|BPAC-0002^Amplitude|3|5.00|v|
OBX|104|NM|BPAC-0003^Pulse Width|3|0.40|ms|
OBX|105|ST|BMOD-0001^Threshold|1|Medium/Low|
OBX|106|ST|BMOD-0002^Slope|1|2|
OBX|107|ST|BMOD-0003^Acceleration Reaction|1|30|
OBX|108|ST|BMOD-0004^Deceleration Recovery|1|Exercise|
OBX|109|NM|BMOD-0005^ADL Rate|1|60|bpm|
OBX|110|NM|BAVD-0001^Sensed AV Delay|1|140|ms|
OBX|111|NM|BAVD-0002^Paced AV Delay|1|180|ms|
OBX|112|ST|BAVD-0003^Adaptive AVDelay Status|1|On|
OBX|113|NM|BAVD-0004^Adaptive Rate Minimum|1|70|bpm|
OBX|114|NM|BAVD-0005^Adaptive Rate Maximum|1|150|bpm|
OBX|115|NM|BAVD-0006^Adaptive Sensed Minumum|1|50|ms|
OBX|116|NM|BAVD-0007^Adaptive Paced Minimum|1|90|ms|
OBX|117|NM|BAVD-0008^VVDelay|1|4|ms|
OBX|118|NM|BAMS-0001^Rate|1|170|bpm|
OBX|119|NM|BAMS-0002^Duration|1|No Delay|ms|
OBX|120|NM|BAMS-0003^Fallback Rate|1|110|bpm|";

            // Adds the second patient for PID-3 109, with a given name ending in Implant to match
            // PID-5 of this message.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Pacemaker_Implant", false);
            // The run is expected to succeed even though one lead's implanting-physician row holds
            // a provider value different from the one used in every other message.
            RunAgent();
            // The expected count is now 8. A failure here but not at the previous assertion points
            // to what differs from the clinic message: the evaluation code and type, or the one
            // provider value.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // Pacemaker remote message that repeats the clinic message's device, lead, transmitter
            // and telemetry rows. OBR 5 is coded EVAL5 with event type Remote, and EVAL-0022 holds
            // a short comment instead of the long clinic commentary. PID-3 is again 109, with its
            // own given name.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124172148.4796||ORU^R01|7fe76a93-c7f8-4e27-8afc-e71491d768ce|P|2.3.1|
PID|||109||<LastName>^ORU_R01_Paceart_Pacemaker_Remote^D||<DOB>|M|||PO Box 100^^Anoka^MN^55448||(555)010-0006|
OBR|1||{<NewGuid>}|DEV2^Pacemaker Device Observation|||20070124172144|||||||||<Provider>||||||20070124172144|
OBX|1|CE|DEV-0001^Type|1|IPG^Pacemaker|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|DDD/RO or SSI/R \F\ Threshold Margin Test with magnet application is 3 (sets of) asynchronous pulses at a rate of 100 ppm. The first two sequence of pulses are delivered at the programmed amp. The third sequence of pulses at a 20% reduction of the programmed amp|
OBX|4|ST|DEV-0004^Model|1|KDR901 Kappa 900 DR |
OBX|5|ST|DEV-0005^Serial Number|1|PKM100001|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0008^Location|1|Left Chest|
OBX|8|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|9|ID|DEV-0020^Bi-Ventricular|1|N|
OBX|10|ID|DEV-0021^Remote Followup Enabled|1|Y|
OBX|11|NM|DEV-0023^Warranty|1|0|
OBX|12|ST|DEV-0024^BOL Characteristics|1|85 ppm (DOO/SOO)|
OBX|13|ST|DEV-0025^EOL Characteristics|1|65 ppm (VOO)|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070124172144|||||||||<Provider>||||||20070124172144|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5076 CapSureFix Novus|
OBX|5|ST|DEV-0005^Serial Number|1|PJN112002|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Apex|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|Pacemaker|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070124172144|||||||||<Provider>||||||20070124172144|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV/RA Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5076 CapSureFix Novus|
OBX|5|ST|DEV-0005^Serial Number|1|PJN112003|
OBX|6|DT|DEV-0006^Implant Date|1|20020103|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Septum|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0012^Connect|1|Pacemaker|
OBX|12|ID|DEV-0013^Pacing|1|Y|
OBX|13|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070124172144|||||||||<Provider>||||||20070124172144|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0004^Model|1|9531PW Teletrace|
OBX|4|ST|DEV-0005^Serial Number|1|112004|
OBX|5|DT|DEV-0031^Date Given|1|20010718|
OBX|6|NM|DEV-0032^Acquisition Speed|1|1|
OBX|7|ST|DEV-0033^Transmission Format|1|SingleLead|
OBX|8|NM|DEV-0034^Default Gain|1|1|
OBR|5||{<NewGuid>}|EVAL5^Pacemaker (Remote) Evaluation|||20050505160400|||||||||<Provider>||||||20070124172144||||||||||||Alan Pike, RN|
OBX|1|TS|EVAL-0001^Date of event|1|20050505160400|
OBX|2|ST|EVAL-0002^Event Type|1|Remote|
OBX|3|ID|EVAL-0003^Cardio Voice|1|N|
OBX|4|ST|EVAL-0004^Operator|1|Alan Pike, RN|
OBX|5|NM|EVAL-0008^Demand Interval|1|833.3|ms|
OBX|6|NM|EVAL-0009^Demand AV Delay|1|50|ms|
OBX|7|NM|EVAL-0010^Magnet Interval|1|705.8|ms|
OBX|8|NM|EVAL-0011^Magnet AV Delay|1|60|ms|
OBX|9|NM|EVAL-0012^Magnet Atrial Pulse dur|1|40|ms|
OBX|10|NM|EVAL-0013^Magnet Vent Pulse Dur|1|20|ms|
OBX|11|ST|EVAL-0014^Atrial Capture|1|Y|
OBX|12|ST|EVAL-0015^Atrial Sensing|1|Y|
OBX|13|ST|EVAL-0016^Ventricular Capture|1|Y|
OBX|14|ST|EVAL-0017^Ventricular Sensing|1|Y|
OBX|15|ST|EVAL-0018^Blood Pressure|1|100/60|
OBX|16|ST|EVAL-0020^Rhythm|1|SR|
OBX|17|ST|EVAL-0022^Eval Commentary|1|Comments for a Pacemaker Remote|
OBX|18|NM|TEL-0001^Percent Pacing Atrial|1|2|
OBX|19|NM|TEL-0002^Percent Pacing Ventricular|1|100|
OBX|20|NM|TEL-0013^Battery Voltage|1|3.008|v|
OBX|21|NM|TEL-0014^Battery Impedance|1|40|ohm|
OBX|22|ST|LEAD-0001^Chamber|1|RA|
OBX|23|NM|LEAD-0002^Bipolar Impedance|1|557|ohm|
OBX|24|ST|LEAD-0001^Chamber|2|RV|
OBX|25|NM|LEAD-0002^Bipolar Impedance|2|547|ohm|
OBX|26|ST|TSEN-0001^Chamber|1|RA|
OBX|27|NM|TSEN-0002^Amplitude millivolts|1|4|mv|
OBX|28|ST|TSEN-0003^Polarity|1|B|
OBX|29|ID|TSEN-0004^Use For Graphing|1|Y|
OBX|30|ST|TSEN-0001^Chamber|2|RA|
OBX|31|NM|TSEN-0002^Amplitude millivolts|2|2|mv|
OBX|32|ST|TSEN-0003^Polarity|2|U|
OBX|33|ID|TSEN-0004^Use For Graphing|2|N|
OBX|34|ST|TSEN-0001^Chamber|3|RV|
OBX|35|NM|TSEN-0002^Amplitude millivolts|3|15|mv|
OBX|36|ST|TSEN-0003^Polarity|3|B|
OBX|37|ID|TSEN-0004^Use For Graphing|3|Y|
OBX|38|ST|TSEN-0001^Chamber|4|RV|
OBX|39|NM|TSEN-0002^Amplitude millivolts|4|3|mv|
OBX|40|ST|TSEN-0003^Polarity|4|U|
OBX|41|ID|TSEN-0004^Use For Graphing|4|N|
OBX|42|ST|TSEN-0001^Chamber|5|LV|
OBX|43|NM|TSEN-0002^Amplitude millivolts|5|4|mv|
OBX|44|ST|TSEN-0003^Polarity|5|B|
OBX|45|ID|TSEN-0004^Use For Graphing|5|Y|
OBX|46|ST|TSEN-0001^Chamber|6|LV|
OBX|47|NM|TSEN-0002^Amplitude millivolts|6|6.1|mv|
OBX|48|ST|TSEN-0003^Polarity|6|U|
OBX|49|ID|TSEN-0004^Use For Graphing|6|N|
OBX|50|ST|TCAP-0001^Chamber|1|RA|
OBX|51|NM|TCAP-0002^Amplitude|1|2.5|v|
OBX|52|ST|TCAP-0003^Duration|1|0.4|ms|
OBX|53|ST|TCAP-0004^Polarity|1|B|
OBX|54|ID|TCAP-0005^Use For Graphing|1|Y|
OBX|55|ST|TCAP-0001^Chamber|2|RV|
OBX|56|NM|TCAP-0002^Amplitude|2|5|v|
OBX|57|ST|TCAP-0003^Duration|2|0.3|ms|
OBX|58|ST|TCAP-0004^Polarity|2|B|
OBX|59|ID|TCAP-0005^Use For Graphing|2|Y|
OBX|60|ST|TCAP-0001^Chamber|3|RV|
OBX|61|NM|TCAP-0002^Amplitude|3|5|v|
OBX|62|ST|TCAP-0003^Duration|3|0.25|ms|
OBX|63|ST|TCAP-0004^Polarity|3|B|
OBX|64|ID|TCAP-0005^Use For Graphing|3|Y|
OBX|65|ST|TCAP-0001^Chamber|4|RV|
OBX|66|NM|TCAP-0002^Amplitude|4|2.5|v|
OBX|67|ST|TCAP-0003^Duration|4|0.4|ms|
OBX|68|ST|TCAP-0004^Polarity|4|B|
OBX|69|ID|TCAP-0005^Use For Graphing|4|Y|
OBX|70|ST|BRDY-0001^Pacing Mode|1|DDD|
OBX|71|NM|BRDY-0002^Lower Rate|1|60|bpm|
OBX|72|NM|BRDY-0003^Tracking Rate|1|140|bpm|
OBX|73|NM|BRDY-0004^Max Sensor Rate|1|140|bpm|
OBX|74|NM|BRDY-0005^Hysteresis Rate|1|NA/0|bpm|
OBX|75|ST|BRDY-0007^PMT Intervention|1|Off|
OBX|76|ST|BRDY-0008^PVC Intervention|1|On|
OBX|77|ST|BRDY-0009^Dependency|1|No|
OBX|78|ST|BRDY-0010^Notes|1|V. Pacing Config: RV+LV, First Chamber Paced: LV|
OBX|79|ST|BSEN-0001^Chamber|1|RA|
OBX|80|NM|BSEN-0002^Amplitude|1|1.00|mv|
OBX|81|ST|BSEN-0003^Polarity|1|B|
OBX|82|NM|BSEN-0004^Refractory Period|1|Auto|ms|
OBX|83|NM|BSEN-0005^Blanking Period|1|160|ms|
OBX|84|ST|BSEN-0001^Chamber|2|RV|
OBX|85|NM|BSEN-0002^Amplitude|2|2.80|mv|
OBX|86|ST|BSEN-0003^Polarity|2|B|
OBX|87|NM|BSEN-0004^Refractory Period|2|230|ms|
OBX|88|NM|BSEN-0005^Blanking Period|2|28|ms|
OBX|89|ST|BSEN-0001^Chamber|3|LV|
OBX|90|NM|BSEN-0002^Amplitude|3|3.1|mv|
OBX|91|ST|BSEN-0003^Polarity|3|B|
OBX|92|NM|BSEN-0004^Refractory Period|3|230|ms|
OBX|93|NM|BSEN-0005^Blanking Period|3|28|ms|
OBX|94|ST|BPAC-0001^Chamber|1|RA|
OBX|95|NM|BPAC-0002^Amplitude|1|2.50|v|
OBX|96|NM|BPAC-0003^Pulse Width|1|0.40|ms|
OBX|97|ST|BPAC-0004^Polarity|1|B|
OBX|98|ST|BPAC-0001^Chamber|2|RV|
OBX|99|NM|BPAC-0002^Amplitude|2|3.50|v|
OBX|100|NM|BPAC-0003^Pulse Width|2|0.40|ms|
OBX|101|ST|BPAC-0004^Polarity|2|B|
OBX|102|ST|BPAC-0001^Chamber|3|LV|
OBX|103|NM|BPAC-0002^Amplitude|3|5.00|v|
OBX|104|NM|BPAC-0003^Pulse Width|3|0.40|ms|
OBX|105|ST|BMOD-0001^Threshold|1|Medium/Low|
OBX|106|ST|BMOD-0002^Slope|1|2|
OBX|107|ST|BMOD-0003^Acceleration Reaction|1|30|
OBX|108|ST|BMOD-0004^Deceleration Recovery|1|Exercise|
OBX|109|NM|BMOD-0005^ADL Rate|1|60|bpm|
OBX|110|NM|BAVD-0001^Sensed AV Delay|1|140|ms|
OBX|111|NM|BAVD-0002^Paced AV Delay|1|180|ms|
OBX|112|ST|BAVD-0003^Adaptive AVDelay Status|1|On|
OBX|113|NM|BAVD-0004^Adaptive Rate Minimum|1|70|bpm|
OBX|114|NM|BAVD-0005^Adaptive Rate Maximum|1|150|bpm|
OBX|115|NM|BAVD-0006^Adaptive Sensed Minumum|1|50|ms|
OBX|116|NM|BAVD-0007^Adaptive Paced Minimum|1|90|ms|
OBX|117|NM|BAVD-0008^VVDelay|1|4|ms|
OBX|118|NM|BAMS-0001^Rate|1|170|bpm|
OBX|119|NM|BAMS-0002^Duration|1|No Delay|ms|
OBX|120|NM|BAMS-0003^Fallback Rate|1|110|bpm|";

            // Adds the third patient for PID-3 109. At this point three patients with that
            // identifier value exist, told apart only by given name.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Pacemaker_Remote", false);
            // Runs the remote pacemaker message. Its 120 evaluation rows match the clinic
            // message's rows line for line except for the event-type and commentary values.
            RunAgent();
            // The expected count is now 9. Because the assertions before it passed, all three 109
            // messages were each counted as one success.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);


            // Pacemaker TTM message with PID-3 104 and the same address as the fourth message.
            // PID-8 is again empty. The device observation adds DEV-0018 and DEV-0037 explant
            // rows. Lead OBR 3 has no serial number and adds DEV-0016 and DEV-0035 abandon rows.
            // The EVAL3 evaluation has 16 rows, and several NM values begin with a space, such as
            // " 754" and " 0". The last row ends in |.|, which puts a single period in its units
            // field.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070129164727.1102||ORU^R01|1d07878f-6315-4e92-b877-4870c84c95d8|P|2.3.1|
PID|||104||<LastName>^ORU_R01_Paceart_Pacemaker_TTM^N||<DOB>||||300 Example St^^Arden Valley^MN^55111||(555)010-0003|
OBR|1||{<NewGuid>}|DEV2^Pacemaker Device Observation|||20070129164637|||||||||<Provider>||||||20070129164637|
OBX|1|CE|DEV-0001^Type|1|IPG^Pacemaker|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|DDD/RO or SSI/R \F\ Threshold Margin Test with magnet application is 3 (sets of) asynchronous pulses at a rate of 100 ppm (PW reduced by 25% on the third pulse). \F\ |
OBX|4|ST|DEV-0004^Model|1|7940 Thera DR |
OBX|5|ST|DEV-0005^Serial Number|1|PAF003047|
OBX|6|DT|DEV-0006^Implant Date|1|19971122|
OBX|7|ST|DEV-0008^Location|1|Left Chest|
OBX|8|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|9|DT|DEV-0018^Explant Date|1|20030722|
OBX|10|ID|DEV-0020^Bi-Ventricular|1|N|
OBX|11|ID|DEV-0021^Remote Followup Enabled|1|N|
OBX|12|NM|DEV-0023^Warranty|1|0|
OBX|13|ST|DEV-0024^BOL Characteristics|1|85 ppm (DOO/SOO)|
OBX|14|ST|DEV-0025^EOL Characteristics|1|65 ppm (VOO)|
OBX|15|XCN|DEV-0037^Explanting Physician|1|<Provider>|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070129164637|||||||||<Provider>||||||20070129164637|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RA Endo \F\  \F\ Tines \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5524M CapSure SP|
OBX|5|ST|DEV-0005^Serial Number|1|LAV012334V|
OBX|6|DT|DEV-0006^Implant Date|1|19971122|
OBX|7|ST|DEV-0007^Chamber Location|1|Atrium|
OBX|8|ST|DEV-0008^Location|1|Right Appendage|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0011^Access|1|Subclavian|
OBX|12|ST|DEV-0012^Connect|1|Pacemaker|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|ST|DEV-0019^Patient Commentary|1|Implanted at St. Mary's|
OBX|16|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070129164637|||||||||<Provider>||||||20070129164637|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ IS-1 BI \F\ RV Endo \F\ Silicone \F\ Tines \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5024M CapSure SP|
OBX|5|DT|DEV-0006^Implant Date|1|19971122|
OBX|6|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|7|ST|DEV-0008^Location|1|Right Apex|
OBX|8|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|9|ST|DEV-0010^Polarity|1|Bipolar|
OBX|10|ST|DEV-0012^Connect|1|Pacemaker|
OBX|11|ID|DEV-0013^Pacing|1|Y|
OBX|12|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|13|DT|DEV-0016^Abandon Date|1|20011210|
OBX|14|NM|DEV-0023^Warranty|1|0|
OBX|15|XCN|DEV-0035^Abandoning Physician|1|<Provider>|
OBR|4||{<NewGuid>}|DEV5^Transmitter Device Observation|||20070129164637|||||||||<Provider>||||||20070129164637|
OBX|1|CE|DEV-0001^Type|1|TRNS^Transmitter|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0004^Model|1|9531PW Teletrace|
OBX|4|ST|DEV-0005^Serial Number|1|12345|
OBX|5|DT|DEV-0031^Date Given|1|19980320|
OBX|6|NM|DEV-0032^Acquisition Speed|1|1|
OBX|7|ST|DEV-0033^Transmission Format|1|SingleLead|
OBX|8|NM|DEV-0034^Default Gain|1|1|
OBR|5||{<NewGuid>}|EVAL3^Pacemaker (TTM) Evaluation|||19980619073900|||||||||<Provider>||||||20070129164637||||||||||||Rita Vance, MA|
OBX|1|TS|EVAL-0001^Date of event|1|19980619073900|
OBX|2|ST|EVAL-0002^Event Type|1|TTM|
OBX|3|ID|EVAL-0003^Cardio Voice|1|N|
OBX|4|ST|EVAL-0004^Operator|1|Rita Vance, MA|
OBX|5|ST|EVAL-0007^Event Commentary|1|printed and routed for signature|
OBX|6|NM|EVAL-0008^Demand Interval|1| 754|ms|
OBX|7|NM|EVAL-0009^Demand AV Delay|1| 0|ms|
OBX|8|NM|EVAL-0010^Magnet Interval|1|702.5|ms|
OBX|9|NM|EVAL-0011^Magnet AV Delay|1| 0|ms|
OBX|10|NM|EVAL-0012^Magnet Atrial Pulse dur|1| 0|ms|
OBX|11|NM|EVAL-0013^Magnet Vent Pulse Dur|1| 0|ms|
OBX|12|ST|EVAL-0014^Atrial Capture|1|Y|
OBX|13|ST|EVAL-0015^Atrial Sensing|1|Y|
OBX|14|ST|EVAL-0016^Ventricular Capture|1|Y|
OBX|15|ST|EVAL-0017^Ventricular Sensing|1|Y|
OBX|16|ST|EVAL-0022^Eval Commentary|1|Normal transtelephonic pacemaker function.  Thirty second strips were obtained in presenting, magnet, and post magnet modes.  Six second strips were saved in each mode.  Normal function was identified post magnet.|.|";

            // Adds the second patient for PID-3 104. Its given name ends in TTM, which sets it
            // apart from the patient added in the fourth block.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Pacemaker_TTM", false);
            // Runs the TTM message. Its explant and abandon rows appear only in this message among
            // the eleven.
            RunAgent();
            // The expected count is now 10. Exactly one message remains before the final
            // holding-tank check.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // Programming message with PID-3 123456, the same as the third message, but with a
            // PID-5 that has no trailing name component. OBR 1 is a DEV1 ICD device observation
            // with 14 rows and no DEV-0003 commentary row. The three lead observations repeat the
            // third message's lead rows. OBR 5 is an EVAL9 evaluation with 108 rows and no
            // EVAL-0002 event-type row.
            message = @"
MSH|^~\&|Paceart^P-SA^Paceart Sending App|Paceart^P-SF^Paceart Sending Facility|Receiving Application^RA^HL7|Interface Engine^Interface Engine^IE|20070124173539.3599||ORU^R01|3e2f0da1-e801-4414-a296-716d8cd6d3c9|P|2.3.1|
PID|||123456||<LastName>^ORU_R01_Paceart_Pacemaker_Programming||<DOB>|F|||200 Example Ave^^Arden Hills^MN^55126||(555)010-0002|
OBR|1||{<NewGuid>}|DEV1^ICD Device Observation|||20070124173535|||||||||<Provider>||||||20070124173535||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|ICD^Implantable Cardiac Device|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0004^Model|1|Concerto C154DWK|
OBX|4|ST|DEV-0005^Serial Number|1|008285195|
OBX|5|DT|DEV-0006^Implant Date|1|20060101|
OBX|6|ST|DEV-0008^Location|1|Left Chest|
OBX|7|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|8|ID|DEV-0020^Bi-Ventricular|1|N|
OBX|9|ID|DEV-0021^Remote Followup Enabled|1|Y|
OBX|10|NM|DEV-0023^Warranty|1|0|
OBX|11|NM|DEV-0026^EOL Charge Time|1|0|
OBX|12|NM|DEV-0027^EOL Voltage|1|0|
OBX|13|NM|DEV-0028^ERT Charge Time|1|0|
OBX|14|NM|DEV-0029^ERT Voltage|1|0|
OBR|2||{<NewGuid>}|DEV3^Lead Device Observation|||20070124173535|||||||||<Provider>||||||20070124173535||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Bipolar \F\ 3.2mm LP \F\ RA Endo \F\  \F\ Tines \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|5524 CapSure SP|
OBX|5|ST|DEV-0005^Serial Number|1|12358|
OBX|6|DT|DEV-0006^Implant Date|1|20060101|
OBX|7|ST|DEV-0007^Chamber Location|1|Atrium|
OBX|8|ST|DEV-0008^Location|1|Right Appendage|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Bipolar|
OBX|11|ST|DEV-0011^Access|1|Cephalic|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|N|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|3||{<NewGuid>}|DEV3^Lead Device Observation|||20070124173535|||||||||<Provider>||||||20070124173535||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Unipolar \F\ IS-1 UNI \F\ CV Endo \F\  \F\  \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|4193 Attain OTW|
OBX|5|ST|DEV-0005^Serial Number|1|123456|
OBX|6|DT|DEV-0006^Implant Date|1|20060101|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Left Epicardial|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|P/S|
OBX|10|ST|DEV-0010^Polarity|1|Unipolar|
OBX|11|ST|DEV-0011^Access|1|Left Thoracotomy|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|4||{<NewGuid>}|DEV3^Lead Device Observation|||20070124173535|||||||||<Provider>||||||20070124173535||||||2364^Hale^^Irene^^^MD|
OBX|1|CE|DEV-0001^Type|1|LEAD^Lead|
OBX|2|ST|DEV-0002^Manufacturer|1|Medtronic|
OBX|3|ST|DEV-0003^Manufacturer Commentary|1|Quadripolar \F\ HV: DF-1 (two pins), S: IS-1 BI \F\ RV Endo \F\ Silicone \F\ Screw \F\  \F\ |
OBX|4|ST|DEV-0004^Model|1|6947 Sprint Quattro Secure|
OBX|5|ST|DEV-0005^Serial Number|1|123447|
OBX|6|DT|DEV-0006^Implant Date|1|20060101|
OBX|7|ST|DEV-0007^Chamber Location|1|Ventricle|
OBX|8|ST|DEV-0008^Location|1|Right Apex|
OBX|9|ST|DEV-0009^Lead - Adaptor Type|1|S/HV|
OBX|10|ST|DEV-0010^Polarity|1|Quadripolar|
OBX|11|ST|DEV-0011^Access|1|Cephalic|
OBX|12|ST|DEV-0012^Connect|1|ICD|
OBX|13|ID|DEV-0013^Pacing|1|Y|
OBX|14|XCN|DEV-0014^Pri. Implanting Physician|1|<Provider>|
OBX|15|NM|DEV-0023^Warranty|1|0|
OBR|5||{<NewGuid>}|EVAL9^Programming Evaluation|||20070124173300|||||||||<Provider>||||||20070124173535||||||2364^Hale^^Irene^^^MD||||||Dana Fielding|
OBX|1|TS|EVAL-0001^Date of event|1|20070124173300|
OBX|2|ID|EVAL-0003^Cardio Voice|1|N|
OBX|3|ST|EVAL-0004^Operator|1|Dana Fielding|
OBX|4|ST|BRDY-0001^Pacing Mode|1|VVI|
OBX|5|NM|BRDY-0002^Lower Rate|1|70|bpm|
OBX|6|NM|BRDY-0005^Hysteresis Rate|1|/|bpm|
OBX|7|ST|BRDY-0010^Notes|1|MVP Off|
OBX|8|ST|BSEN-0001^Chamber|1|RA|
OBX|9|NM|BSEN-0002^Amplitude|1|0.3|mv|
OBX|10|NM|BSEN-0005^Blanking Period|1|150|ms|
OBX|11|ST|BSEN-0001^Chamber|2|RV|
OBX|12|NM|BSEN-0002^Amplitude|2|0.3|mv|
OBX|13|NM|BSEN-0005^Blanking Period|2|200|ms|
OBX|14|ST|BPAC-0001^Chamber|1|RV|
OBX|15|NM|BPAC-0002^Amplitude|1|2.5|v|
OBX|16|NM|BPAC-0003^Pulse Width|1|0.4|ms|
OBX|17|ST|BPAC-0001^Chamber|2|LV|
OBX|18|NM|BPAC-0002^Amplitude|2|3|v|
OBX|19|NM|BPAC-0003^Pulse Width|2|0.4|ms|
OBX|20|ST|TACH-0001^Detection Status Ventricular|1|2 - Zone|
OBX|21|ST|TACH-0002^Detection Status Atrial|1|1 - Zone|
OBX|22|ST|TACH-0003^Therapy Status Ventricular|1|Enabled|
OBX|23|ST|TACH-0004^Therapy Status Atrial|1|Disabled|
OBX|24|ST|TACH-0005^Commentary|1|ATP During Charging: Deliver ATP if last 8 R-R>=240ms, Burst, Pulses=8, R-S1=88%, Decrement=10ms, ChargeSaver=On(1 episodes), SmartMode=On|
OBX|25|ST|TVF-0001^Zone Type|1|VF|
OBX|26|ST|TVF-0002^Therapy Configuration|1|6 Shocks|
OBX|27|NM|TVF-0003^Detection Interval|1|320|ms|
OBX|28|ST|TVF-0004^Detection Duration|1|18/24 beats|
OBX|29|ST|TVF-0005^Redetection Duration|1|12/16 beats|
OBX|30|ID|TVF-0006^Committed|1|N|
OBX|31|NM|TVFS-0001^Shock Therapy Number|1.1|1|
OBX|32|ID|TVFS-0002^Status|1.1|Y|
OBX|33|NM|TVFS-0003^Shock Energy|1.1|35|j|
OBX|34|ST|TVFS-0004^Waveform|1.1|Biphasic|
OBX|35|ST|TVFS-0007^Pathway|1.1|AX>B|
OBX|36|NM|TVFS-0001^Shock Therapy Number|1.2|2|
OBX|37|ID|TVFS-0002^Status|1.2|Y|
OBX|38|NM|TVFS-0003^Shock Energy|1.2|35|j|
OBX|39|ST|TVFS-0004^Waveform|1.2|Biphasic|
OBX|40|ST|TVFS-0007^Pathway|1.2|AX>B|
OBX|41|NM|TVFS-0001^Shock Therapy Number|1.3|3|
OBX|42|ID|TVFS-0002^Status|1.3|Y|
OBX|43|NM|TVFS-0003^Shock Energy|1.3|35|j|
OBX|44|ST|TVFS-0004^Waveform|1.3|Biphasic|
OBX|45|ST|TVFS-0007^Pathway|1.3|AX>B|
OBX|46|NM|TVFS-0001^Shock Therapy Number|1.4|4|
OBX|47|ID|TVFS-0002^Status|1.4|Y|
OBX|48|NM|TVFS-0003^Shock Energy|1.4|35|j|
OBX|49|ST|TVFS-0004^Waveform|1.4|Biphasic|
OBX|50|ST|TVFS-0007^Pathway|1.4|AX>B|
OBX|51|NM|TVFS-0001^Shock Therapy Number|1.5|5|
OBX|52|ID|TVFS-0002^Status|1.5|Y|
OBX|53|NM|TVFS-0003^Shock Energy|1.5|35|j|
OBX|54|ST|TVFS-0004^Waveform|1.5|Biphasic|
OBX|55|ST|TVFS-0007^Pathway|1.5|AX>B|
OBX|56|NM|TVFS-0001^Shock Therapy Number|1.6|6|
OBX|57|ID|TVFS-0002^Status|1.6|Y|
OBX|58|NM|TVFS-0003^Shock Energy|1.6|35|j|
OBX|59|ST|TVFS-0004^Waveform|1.6|Biphasic|
OBX|60|ST|TVFS-0007^Pathway|1.6|B>AX|
OBX|61|ST|TZON-0001^Zone Type|1|FastVT|
OBX|62|ST|TZON-0002^Therapy Configuration|1|Disabled|
OBX|63|NM|TZON-0008^EHR SRD Duration|1|Off|ms|
OBX|64|ST|TZON-0010^Rate Stability Criteria|1|Off|ms|
OBX|65|NM|TZAT-0001^ATP Therapy Number|1.1|1|
OBX|66|ID|TZAT-0002^Status|1.1|N|
OBX|67|NM|TZAT-0012^Minimum Burst Cycle Length|1.1|200|ms|
OBX|68|ID|TZAT-0018^Smart Mode|1.1|N|
OBX|69|NM|TZAT-0019^Output Amplitude|1.1|8|v|
OBX|70|NM|TZAT-0020^Output Duration|1.1|1.5|ms|
OBX|71|NM|TZST-0001^Shock Therapy Number|1.2|2|
OBX|72|ID|TZST-0002^Status|1.2|N|
OBX|73|NM|TZST-0001^Shock Therapy Number|1.3|3|
OBX|74|ID|TZST-0002^Status|1.3|N|
OBX|75|NM|TZST-0001^Shock Therapy Number|1.4|4|
OBX|76|ID|TZST-0002^Status|1.4|N|
OBX|77|NM|TZST-0001^Shock Therapy Number|1.5|5|
OBX|78|ID|TZST-0002^Status|1.5|N|
OBX|79|NM|TZST-0001^Shock Therapy Number|1.6|6|
OBX|80|ID|TZST-0002^Status|1.6|N|
OBX|81|ST|TZON-0001^Zone Type|2|SlowVT|
OBX|82|ST|TZON-0002^Therapy Configuration|2|Disabled|
OBX|83|NM|TZON-0003^Detection Interval|2|400|ms|
OBX|84|ST|TZON-0004^Detection Duration|2|16 beats|
OBX|85|ST|TZON-0005^Redetection Duration|2|12 beats|
OBX|86|NM|TZON-0008^EHR SRD Duration|2|Off|ms|
OBX|87|ST|TZON-0010^Rate Stability Criteria|2|Off|ms|
OBX|88|NM|TZAT-0001^ATP Therapy Number|2.1|1|
OBX|89|ID|TZAT-0002^Status|2.1|N|
OBX|90|NM|TZAT-0012^Minimum Burst Cycle Length|2.1|200|ms|
OBX|91|ID|TZAT-0018^Smart Mode|2.1|N|
OBX|92|NM|TZAT-0019^Output Amplitude|2.1|8|v|
OBX|93|NM|TZAT-0020^Output Duration|2.1|1.5|ms|
OBX|94|NM|TZST-0001^Shock Therapy Number|2.2|2|
OBX|95|ID|TZST-0002^Status|2.2|N|
OBX|96|NM|TZST-0001^Shock Therapy Number|2.3|3|
OBX|97|ID|TZST-0002^Status|2.3|N|
OBX|98|NM|TZST-0001^Shock Therapy Number|2.4|4|
OBX|99|ID|TZST-0002^Status|2.4|N|
OBX|100|NM|TZST-0001^Shock Therapy Number|2.5|5|
OBX|101|ID|TZST-0002^Status|2.5|N|
OBX|102|NM|TZST-0001^Shock Therapy Number|2.6|6|
OBX|103|ID|TZST-0002^Status|2.6|N|
OBX|104|ST|TZON-0001^Zone Type|3|VSlowVT|
OBX|105|ST|TZON-0002^Therapy Configuration|3|Monitor|
OBX|106|NM|TZON-0003^Detection Interval|3|400|ms|
OBX|107|ST|TZON-0004^Detection Duration|3|20 beats|
OBX|108|NM|TZON-0008^EHR SRD Duration|3|Off|ms|";
            // Adds the second patient for PID-3 123456, with a given name ending in Programming to
            // match PID-5 of this message.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_R01_Paceart_Pacemaker_Programming", false);
            // In this evaluation, BRDY-0005 holds just a slash, BSEN groups have no polarity or
            // refractory rows, and BPAC group 1 is for chamber RV rather than RA. Its tachy rows,
            // OBX 20 to 108, repeat the third message's OBX 494 to 584, except that shock 1.1
            // omits the two pulse-width rows: 89 rows against 91.
            RunAgent();
            // The last pre-increment makes successCount 11, matching the eleven messages. Adding a
            // message block without its own assertion would leave this value one short of the
            // agent's count.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == ++successCount);

            // Checked once, after the eleventh run, and compared with 0, so a single holding-tank
            // entry from any run fails the test. Because the check comes only at the end, a
            // nonzero value does not show which of the eleven messages caused it.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

        }
    }
}
