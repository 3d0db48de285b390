/*
 * Supplies the fixed data for one QRDA measure test case by overriding the members of
 * QRDAMeasureTester. These members are a measure GUID and number, drug strings, lists of
 * diagnosis, problem, procedure, lab and medication codes, and four patient names.
 * AddCustomPatientData writes one extra procedure row through UnitTest.DBHelpers, using the
 * inherited agentInfo, patientPersonId and encounterId1. RemoveCustomPatientData clears that table
 * for the same agent and patient. Should_Contain_Appropriate_Codes_CustomData then searches the
 * inherited qrdaDom document for each CustomDataCodes entry, and the code it looks for is the same
 * literal, 11797002, that AddCustomPatientData writes.
 */
using GalraNo.Interfaces.Common;
using System;
using System.Linq;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Every getter below builds a new array on each read, so a caller that changes a returned
    /// array does not change what later reads return.
    /// </summary>
    public class QRDAMeasureCMS144v2 : QRDAMeasureTester
    {
        protected System.Guid patientProcedureId;

        public QRDAMeasureCMS144v2() : base() { }
        /// <summary>
        /// Parsed from a constant string on every read; the results compare equal each time because
        /// Guid compares by value.
        /// </summary>
        public override System.Guid MeasureId
        {
            get { return new System.Guid("40280381-3d61-56a7-013e-666032b244f7"); }
        }

        /// <summary>
        /// The measure number is returned as text, not as a numeric type.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "144"; }
        }

        /// <summary>
        /// Two 11-character digit strings, held as strings so their leading zeros are kept.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new string[] { "00007414020", "00093729501" };
            }
        }

        /// <summary>
        /// Returns null, not an empty array, so there is no array to iterate here.
        /// </summary>
        public override string[] AllergyIds
        {
            get { return null; }
        }

        /// <summary>
        /// Fourteen entries forming seven ICD-9/ICD-10 pairs, with each pair tagged with one value
        /// set id. For example, 493.00 and J45.20 both carry the id ending .362. I49.8 appears
        /// twice, under the ids ending .366 and .412, so one code can belong to several value sets,
        /// and a search of this array by code alone finds two entries.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "427.89", DisplayName = "Other specified cardiac dysrhythmias", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.366" } },
                    new CodingSystemCode() { Code = "I49.8", DisplayName = "Other specified cardiac arrhythmias", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.366" } },
                    new CodingSystemCode() { Code = "493.00", DisplayName = "Extrinsic asthma, unspecified", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.362" } },
                    new CodingSystemCode() { Code = "J45.20", DisplayName = "Mild intermittent asthma, uncomplicated", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.362" } },
                    new CodingSystemCode() { Code = "426.0", DisplayName = "Atrioventricular block, complete", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.367" } },
                    new CodingSystemCode() { Code = "I44.1", DisplayName = "Atrioventricular block, second degree", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.367" } },
                    new CodingSystemCode() { Code = "427.81", DisplayName = "Sinoatrial node dysfunction", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.412" } },
                    new CodingSystemCode() { Code = "I49.8", DisplayName = "Other specified cardiac arrhythmias", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.412" } },
                    new CodingSystemCode() { Code = "V45.01", DisplayName = "Cardiac pacemaker in situ", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.368" } },
                    new CodingSystemCode() { Code = "Z95.0", DisplayName = "Presence of cardiac pacemaker", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.368" } },
                    new CodingSystemCode() { Code = "402.01", DisplayName = "Malignant hypertensive heart disease with heart failure", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.376" } },
                    new CodingSystemCode() { Code = "I11.0", DisplayName = "Hypertensive heart disease with heart failure", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.376" } },
                    new CodingSystemCode() { Code = "458.0", DisplayName = "Orthostatic hypotension", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.370" } },
                    new CodingSystemCode() { Code = "I95.0", DisplayName = "Idiopathic hypotension", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.370" } },
                };
            }
        }

        /// <summary>
        /// Twelve SNOMED CT entries, each with one value set id. Seven of them reuse ids from
        /// ActivePatientDiagnoses (those ending .366, .362, .367, .412, .368, .376 and .370), so
        /// each of those value sets has codes in three coding systems. The other five ids, ending
        /// .1177, .1178, .1091, .1090 and .1193, appear only in this list.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "293962009", DisplayName = "Beta-adrenoceptor blocking drug allergy (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1177"}},
                    new CodingSystemCode() { Code = "10164001", DisplayName = "Parasystole (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.366" } },
                    new CodingSystemCode() { Code = "11641008", DisplayName = "Millers' asthma (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.362" } },
                    new CodingSystemCode() { Code = "195042002", DisplayName = "Second degree atrioventricular block (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.367" } },
                    new CodingSystemCode() { Code = "251162005", DisplayName = "Atrio-ventricular-junctional (nodal) bradycardia (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.412" } },
                    new CodingSystemCode() { Code = "441509002", DisplayName = "Cardiac pacemaker in situ (finding)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.368" } },
                    new CodingSystemCode() { Code = "10091002", DisplayName = "High output heart failure (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.376" } },
                    new CodingSystemCode() { Code = "163022004", DisplayName = "On examination - blood pressure reading very low (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.370" } },
                    new CodingSystemCode() { Code = "292419005", DisplayName = "Beta-adrenoceptor blocking drug adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1178"}},
                    new CodingSystemCode() { Code = "134401001", DisplayName = "Left ventricular systolic dysfunction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1091"}},
                    new CodingSystemCode() { Code = "981000124106", DisplayName = "Moderate left ventricular systolic dysfunction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1090"}},
                    new CodingSystemCode() { Code = "14106009", DisplayName = "Cardiac pacemaker, device (physical object)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1193"}},
                };
            }
        }

        /// <summary>
        /// Six CPT-4 codes, each under its own value set id, so no two entries share a value set.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "99324", DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1014" } },
                    new CodingSystemCode() { Code = "99238", DisplayName = "Hospital discharge day management; 30 minutes or less", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1007" } },
                    new CodingSystemCode() { Code = "99341", DisplayName = "Home visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1016" } },
                    new CodingSystemCode() { Code = "99304", DisplayName = "Initial nursing facility care, per day, for the evaluation and management of a patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1012" } },
                    new CodingSystemCode() { Code = "99201", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                    new CodingSystemCode() { Code = "99241", DisplayName = "Office consultation for a new or established patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1008" } },
                };
            }
        }

        /// <summary>
        /// Two RxNorm entries. Unlike the other lists, they set no ValueSetIds, so that property
        /// keeps whatever CodingSystemCode gives it by default.
        /// </summary>
        public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientMedication
        {
            get
            {
                return new GalraNo.Interfaces.Common.CodingSystemCode[]
                {
                    new GalraNo.Interfaces.Common.CodingSystemCode() {Code = "200031", CodingSystem=GalraNo.Interfaces.Common.CodingSystem.RxNorm,DisplayName="carvedilol 6.25 MG Oral Tablet"},
                    new GalraNo.Interfaces.Common.CodingSystemCode() {Code = "200032", CodingSystem = GalraNo.Interfaces.Common.CodingSystem.RxNorm, DisplayName = "carvedilol 12.5 MG Oral Tablet" }
                };
            }
        }

        /// <summary>
        /// Null, like AllergyIds, rather than an empty array.
        /// </summary>
        public override CodingSystemCode[] PatientAllergy
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// A single LOINC entry under one value set id; DisplayName is left empty.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new CodingSystemCode[] {
                    new CodingSystemCode() { Code = "10230-1", DisplayName = "", CodingSystem = CodingSystem.Loinc,ValueSetIds=new string[]{ "2.16.840.1.113883.3.526.3.1134"} }
                };
            }
        }

        /// <summary>
        /// The single entry here is the only target of Should_Contain_Appropriate_Codes_CustomData.
        /// Its Code is the literal that AddCustomPatientData writes, and SnomedCt corresponds to
        /// the "SNOMED" string passed there, so change the two together.
        /// </summary>
        public override GalraNo.Interfaces.Common.CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new GalraNo.Interfaces.Common.CodingSystemCode[] {
                    new GalraNo.Interfaces.Common.CodingSystemCode() { Code = "11797002", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1012" } }
                };
            }
        }

        /// <summary>
        /// Adds one row for the inherited patient and encounterId1, passing "0001", code 11797002
        /// and the system name "SNOMED", with null for the last two arguments.
        /// </summary>
        public override void AddCustomPatientData()
        {
            UnitTest.DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "11797002", "SNOMED", null, null);
        }

        /// <summary>
        /// Takes only agentInfo and patientPersonId, so the cleanup needs neither the code nor the
        /// encounter used when the row was added.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            UnitTest.DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// For each code and each of its value set ids, asserts that at least one element at any
        /// depth under a section entry has a matching code, a codeSystem equal to
        /// CodingSystem.Identifier, and an attribute named exactly sdtc:valueSet equal to the id.
        /// Because name() compares the prefixed name, the output must use the sdtc prefix. Here
        /// there is one entry with one id, so the test makes one query for 11797002 with the id
        /// ending .1012.
        /// </summary>
        [NUnit.Framework.Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null list makes the test pass with no assertions.
            if (CustomDataCodes == null)
                return;
            // Every entry needs a non-null ValueSetIds, because the inner loop walks it directly;
            // an entry with an empty array adds no assertion.
            foreach (var pair in CustomDataCodes)
                foreach (var id in pair.ValueSetIds)
                    NUnit.Framework.Assert.GreaterOrEqual(qrdaDom.GetNodes($"/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{pair.Code}' and @codeSystem='{pair.CodingSystem.Identifier}' and @*[name()='sdtc:valueSet']='{id}']").Count,
                        1,
                        $"Could not locate [Code='{pair.Code}',CodeSystem='{pair.CodingSystem.Identifier}', ValueSetId = '{id}'] in the agent's output.");
        }

        /// <summary>
        /// Four names written as surname, space, comma, given name, all in upper case.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[] { "COLLINS ,BRANDON","HAWKINS ,CHARLES","MCCOY ,TYLER","VAUGHN ,JESUS"};
            }
        }
    }
}
