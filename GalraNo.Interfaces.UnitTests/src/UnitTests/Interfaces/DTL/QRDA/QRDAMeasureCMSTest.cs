/*
 * Three NUnit fixtures derive from QRDAMeasureTester, each supplying one measure's test data:
 * diagnosis, problem, procedure and lab codes, patient names, a measure Guid and a short id
 * string. Each adds its own check that the QRDA document in the inherited qrdaDom contains every
 * code listed in CustomDataCodes. AddCustomPatientData writes those custom codes through DBHelpers
 * for the inherited patientPersonId and encounterId1. RemoveCustomPatientData deletes the rows
 * again. The custom codes listed, the rows written and the rows removed must stay in step, or the
 * assertion fails or stale rows stay behind.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.DTL.QRDA;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.AgentConfiguration;
using GalraNo.QRDAx.ConversionBase;
using NUnit.Framework;
using System.Linq;
using System.Data.SqlClient;
using GalraNo.Interfaces.Common.Helpers;
using GalraNo.Hie.Common.Helpers;
using GalraNo.Interfaces.Proxy;
using GalraNo.QRDAx.Agent.ECQM;
using GalraNo.QRDAx.ConversionBase.Messages;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Data set for the measure whose id string is "90"; its custom codes mix SNOMED CT and LOINC
    /// entries, most of them written as functional statuses.
    /// </summary>
    public class QRDAMeasureCMS90v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Makes one assertion per (code, value set id) pair, so this fixture's ten
        /// single-value-set codes give ten assertions. NUnit stops the test at the first pair that
        /// is not found.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null list ends the test with no assertion, so NUnit reports it as passed rather
            // than failed.
            if (CustomDataCodes == null)
            {
                return;
            }
            foreach (var code in CustomDataCodes)
            {
                foreach (var valueSetId in code.ValueSetIds)
                {
                    // The XPath looks at every descendant element under a section entry of the
                    // structured body. It needs an exact match on code, on codeSystem against
                    // CodingSystem.Identifier, and on an attribute whose qualified name is
                    // sdtc:valueSet. name() compares the literal prefix, so the output must use
                    // the sdtc prefix. A count of at least 1 passes, and duplicates are allowed.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                                                        code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1,
                                        string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                }

            }
        }


        /// <summary>
        /// ICD-9 and ICD-10 codes are paired on the same value set id, so each diagnosis group is
        /// present in both coding systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // Each call to the getter builds a new array, so changes a caller makes to the
                // result never carry over to the next read.
                return new[] 
                    { 
                        new CodingSystemCode{ Code="141.0", DisplayName="Malignant neoplasm of base of tongue", CodingSystem=CodingSystem.Icd9, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.108.12.1011"} },
                        new CodingSystemCode{ Code="C00.0", DisplayName="Malignant neoplasm of external upper lip", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.108.12.1011"} },
                        new CodingSystemCode{ Code="402.01", DisplayName="Malignant hypertensive heart disease with heart failure", CodingSystem=CodingSystem.Icd9, ValueSetIds=new[]{"2.16.840.1.113883.3.526.3.376"} },
                        new CodingSystemCode{ Code="I11.0", DisplayName="Hypertensive heart disease with heart failure", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.1.113883.3.526.3.376"} },
                    };
            }
        }


        /// <summary>
        /// SNOMED CT problem codes; the first two reuse the value set ids of the diagnosis codes
        /// above, and the third adds another value set.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="109267002", DisplayName="Overlapping malignant melanoma of skin (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.108.12.1011"} },
                        new CodingSystemCode{ Code="10091002", DisplayName="High output heart failure (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.526.3.376"} },
                        new CodingSystemCode{ Code="428351000124105", DisplayName="Severe dementia (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.526.3.1025"} },
                    };
            }
        }


        /// <summary>
        /// Null rather than an empty array; what the shared base code does with null is decided
        /// outside this class.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return null;
            }
        }


        /// <summary>
        /// A single CPT-4 visit code tied to one value set.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="99201", DisplayName="Office or other outpatient visit for the evaluation and management of a new patient", CodingSystem=CodingSystem.Cpt4, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.101.12.1001"} },
                    };
            }
        }


        /// <summary>
        /// Null here as well, so this fixture supplies no lab result codes.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// The codes here must match, one to one, the codes AddCustomPatientData writes. The first
        /// code and the last code go in as procedure rows; the eight in between go in as functional
        /// statuses.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="12843005", DisplayName="Subsequent hospital visit by physician (procedure)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.101.12.1048"} },
                        new CodingSystemCode{ Code="71940-1", DisplayName="Overall summary score KCCQ", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="71956-7", DisplayName="PROMIS-29 - sleep disturbance - raw score", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="71955-9", DisplayName="PROMIS-29 - sleep disturbance - T score", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="71957-5", DisplayName="PROMIS-29 - satisfaction with participation in social roles - T score", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="71958-3", DisplayName="PROMIS-29 - satisfaction with participation in social roles - raw score", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="71959-1", DisplayName="PROMIS-29 - physical function - T score- raw score", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="71960-9", DisplayName="PROMIS-29 - physical function - raw score- raw score", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="71961-7", DisplayName="PROMIS-29 - pain interference - T score", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                        new CodingSystemCode{ Code="72196-9", DisplayName="Social limitation score KCCQ", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.118.12.1031"} },
                    };
            }
        }


        /// <summary>
        /// Writes rows only for encounterId1, all under the same "0001" argument, so every custom
        /// code lands in that one encounter.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Written as a SNOMED row so it matches the SnomedCt entry checked for it in
            // CustomDataCodes.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "12843005", "SNOMED");
            // Passes the eight LOINC codes, in order, to positional parameters. The remaining
            // slots are filled with empty strings, so this one call accounts for eight of the ten
            // custom codes.
            DBHelpers.AddFunctionalStatuses(agentInfo, patientPersonId, "0001", encounterId1, "71940-1", "71955-9", "71956-7", "71957-5", "71958-3", "71959-1", "71960-9", "71961-7", "", "", "", "", "", "", "", "", "", "", "", "", "", "");
            // This LOINC code goes in through the procedure table with a "LOINC" system label, not
            // as a functional status.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "72196-9", "LOINC");
        }


        /// <summary>
        /// Clears both tables that AddCustomPatientData wrote to, for this patient only.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
			DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveFunctionalStatuses(agentInfo, patientPersonId);
        }
        /// <summary>
        /// Names returned exactly as written, including the space before the comma; nothing here
        /// trims or normalizes them.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "NICHOLS ,COLLEEN",
                    "PIERCE ,CAROLINE",
                    "POWERS ,PATRICK",
                    "SIMON ,FRED",
                    "TORRES ,MATHEW",
                    "WELLS ,MELVIN"
                };
            }
        }

        /// <summary>
        /// The Guid is parsed from a constant on every read; a malformed literal would throw a
        /// FormatException when the property is first used.
        /// </summary>
        public override Guid MeasureId
        {
            get { return Guid.Parse("40280381-3e93-d1af-013e-a49ca9f94008"); }
        }

        /// <summary>
        /// A plain string, not a number, so any comparison made with it is textual.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "90"; }
        }


    }

    /// <summary>
    /// Data set for measure "160". Its diagnoses, problems and procedures share value set ids
    /// across ICD-9, ICD-10, SNOMED CT and CPT-4 codes.
    /// </summary>
    public class QRDAMeasureCMS160v2 : QRDAMeasureTester
    {
        /// <summary>
        /// TestCase with no arguments makes NUnit run this parameterless method once, the same as a
        /// Test attribute would.
        /// </summary>
        [TestCase()]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Guards against a null list, in which case the method returns before any assertion.
            if (CustomDataCodes == null)
            {
                return;
            }
            // Here two codes with one value set each give two assertions.
            foreach (var code in CustomDataCodes)
            {
                foreach (var valueSetId in code.ValueSetIds)
                {
                    // Same document query as the other fixtures. A missing pair fails with a
                    // message naming the code, the coding system identifier and the value set id.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                                                        code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1,
                                        string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                }

            }
        }


        /// <summary>
        /// Diagnoses are listed in ICD-9 and ICD-10 pairs that share a value set id; four pairs
        /// give eight entries.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="296.00", DisplayName="Bipolar I disorder, single manic episode, unspecified", CodingSystem=CodingSystem.Icd9, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.128"} },
                        new CodingSystemCode{ Code="F30.10", DisplayName="Manic episode without psychotic symptoms, unspecified", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.128"} },
                        new CodingSystemCode{ Code="300.4", DisplayName="Dysthymic disorder", CodingSystem=CodingSystem.Icd9, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.254"} },
                        new CodingSystemCode{ Code="F34.1", DisplayName="Dysthymic disorder", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.254"} },
                        new CodingSystemCode{ Code="296.20", DisplayName="Major depressive affective disorder, single episode, unspecified", CodingSystem=CodingSystem.Icd9, ValueSetIds=new[]{"2.16.840.113883.3.67.1.101.3.2444"} },
                        new CodingSystemCode{ Code="F32.0", DisplayName="Major depressive disorder, single episode, mild", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.113883.3.67.1.101.3.2444"} },
                        new CodingSystemCode{ Code="301.0", DisplayName="Paranoid personality disorder", CodingSystem=CodingSystem.Icd9, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.246"} },
                        new CodingSystemCode{ Code="F21", DisplayName="Schizotypal disorder", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.246"} }
                    };
            }
        }


        /// <summary>
        /// One SNOMED CT problem per value set used by the diagnosis pairs above, matched by value
        /// set id.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="10875004", DisplayName="Severe mixed bipolar I disorder with psychotic features, mood-incongruent (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.128"} },
                        new CodingSystemCode{ Code="19694002", DisplayName="Severe mixed bipolar I disorder with psychotic features, mood-incongruent (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.254"} },
                        new CodingSystemCode{ Code="14183003", DisplayName="Chronic major depressive disorder, single episode (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.113883.3.67.1.101.3.2444"} },
                        new CodingSystemCode{ Code="13601005", DisplayName="Paranoid personality disorder (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.1.246"} },
                    };
            }
        }

        /// <summary>
        /// Both codes are written by AddCustomPatientData with matching "SNOMED" and "LOINC" system
        /// labels.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="103735009", DisplayName="Palliative care (regime/therapy)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.526.3.1024"} },
                        new CodingSystemCode{ Code="44257-4", DisplayName="Patient Health Questionnaire 9 item (PHQ-9) - Reported", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.67.1.101.11.723"} }
                    };
            }
        }


        /// <summary>
        /// Three CPT-4 procedures, each tied to its own value set. The long display names are kept
        /// as data; the assertion in this class never checks display names.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="99324", DisplayName="Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent with the patient and/or family or caregiver.", CodingSystem=CodingSystem.Cpt4, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.101.12.1014"} },
                        new CodingSystemCode{ Code="99201", DisplayName="Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.", CodingSystem=CodingSystem.Cpt4, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.101.12.1001"} },
                        new CodingSystemCode{ Code="90791", DisplayName="Psychiatric diagnostic evaluation", CodingSystem=CodingSystem.Cpt4, ValueSetIds=new[]{"2.16.840.113883.3.67.1.101.3.2445"} },
                    };
            }
        }


        /// <summary>
        /// Writes two procedure rows for encounterId1, then updates the person record with true and
        /// an empty string.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "103735009", "SNOMED");
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "44257-4", "LOINC");
            // Unlike the row inserts, this call changes the existing person record.
            // RemoveCustomPatientData does not touch it, so the change stays after cleanup.
            DBHelpers.UpdatePersonInfo(agentInfo, patientPersonId, true, "");
        }


        /// <summary>
        /// Clears only the procedure rows added for this patient.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Nine names; the spacing after the comma differs between entries and is kept exactly as
        /// written.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "CASTRO, FRANKLIN",
                    "CORTEZ, MATHEW",
                    "FERNANDEZ, CRAIG",
                    "FRANKLIN, RONALD",
                    "GREENE, HERBERT",
                    "GUZMAN, STEVEN",
                    "HIGGINS, NEIL",
                    "LYNCH,MARCUS",
                    "ZIMMERMAN, RENE",
                };
            }
        }

        /// <summary>
        /// Parsed from a fixed literal on each read, like the other fixtures' ids.
        /// </summary>
        public override Guid MeasureId
        {
            get { return Guid.Parse("40280381-3d61-56a7-013e-8a3638093344"); }
        }

        /// <summary>
        /// Textual id for this measure's data set.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "160"; }
        }
    }

    /// <summary>
    /// Data set for measure "148". It has a single custom code, and its lab result property returns
    /// a LOINC code rather than null.
    /// </summary>
    public class QRDAMeasureCMS148v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Runs once under NUnit; with one code and one value set id, it makes exactly one
        /// assertion.
        /// </summary>
        [TestCase()]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Returns without asserting if no custom codes are defined.
            if (CustomDataCodes == null)
            {
                return;
            }
            foreach (var code in CustomDataCodes)
            {
                foreach (var valueSetId in code.ValueSetIds)
                {
                    // Needs at least one element under an entry with this code, this codeSystem
                    // and an sdtc:valueSet attribute equal to the value set id.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                                                        code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1,
                                        string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                }

            }
        }


        /// <summary>
        /// Mixes one ICD-9 code and two ICD-10 codes across two value set ids, so the two coding
        /// systems are not paired one to one here.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="250.00", DisplayName="Diabetes mellitus without mention of complication, type II or unspecified type, not stated as uncontrolled", CodingSystem=CodingSystem.Icd9, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.103.12.1001"} },
                        new CodingSystemCode{ Code="E10.10", DisplayName="Type 1 diabetes mellitus with ketoacidosis without coma", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.103.12.1001"} },
                        new CodingSystemCode{ Code="O24.420", DisplayName="Gestational diabetes mellitus in childbirth, diet controlled", CodingSystem=CodingSystem.Icd10, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.103.12.1010"} },
                    };
            }
        }


        /// <summary>
        /// One SNOMED CT problem for each of the two value set ids used by the diagnoses.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="190330002", DisplayName="Diabetes mellitus, juvenile type, with hyperosmolar coma (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.103.12.1001"} },
                        new CodingSystemCode{ Code="11687002", DisplayName="Gestational diabetes mellitus (disorder)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.103.12.1010"} },
                    };
            }
        }

        /// <summary>
        /// Checked with the same SNOMED code that the "90" fixture uses, but under a different
        /// value set id. The assertion needs this fixture's id, so the document must carry the
        /// value set that this fixture expects.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="12843005", DisplayName="Subsequent hospital visit by physician (procedure)", CodingSystem=CodingSystem.SnomedCt, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.103.12.1012"} }
                    };
            }
        }


        /// <summary>
        /// A single CPT-4 code; its value set id is the same one used by the custom code above.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="92002", DisplayName="Ophthalmological services: medical examination and evaluation with initiation of diagnostic and treatment program; intermediate, new patient", CodingSystem=CodingSystem.Cpt4, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.103.12.1012"} },
                    };
            }
        }


        /// <summary>
        /// A single LOINC lab code; unlike the "90" fixture, this property is not null.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new[] 
                    { 
                        new CodingSystemCode{ Code="17855-8", DisplayName="Hemoglobin A1c/Hemoglobin.total in Blood by calculation", CodingSystem=CodingSystem.Loinc, ValueSetIds=new[]{"2.16.840.1.113883.3.464.1003.198.12.1013"} },
                    };
            }
        }


        /// <summary>
        /// One SNOMED procedure row for encounterId1, matching the only entry in CustomDataCodes.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "12843005", "SNOMED");
        }


        /// <summary>
        /// Clears the procedure rows for this patient, undoing the single insert above.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Four names, returned as written.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "HILL, MATTIE",
                    "JAMES, LINDA",
                    "JIMENEZ, ALMA",
                    "STONE, SALLY",
                };
            }
        }

        /// <summary>
        /// Fixed measure Guid, parsed on every read.
        /// </summary>
        public override Guid MeasureId
        {
            get { return Guid.Parse("40280381-3d61-56a7-013e-61ef9907211d"); }
        }

        /// <summary>
        /// Textual id for this measure's data set.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "148"; }
        }
    }
}
