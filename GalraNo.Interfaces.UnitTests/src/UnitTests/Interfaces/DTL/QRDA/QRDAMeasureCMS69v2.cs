/*
 * Supplies fixture data for a third QRDA measure test: value-set-tagged diagnoses, a problem,
 * medications, procedures and custom codes, plus a measure GUID, an ID string, patient names and
 * two NDC IDs. AddCustomPatientData writes one FTS procedure, five SNOMED orders, a vital sign row
 * and a CQM exclusion for the inherited patient and encounter. RemoveCustomPatientData clears the
 * FTS table, the vital sign and the exclusion. The test asserts that the inherited qrdaDom carries
 * each custom code with its value set; four of the five orders supply those custom codes.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

using GalraNo.Interfaces.UnitTest;
using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;


namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS69v2 : QRDAMeasureTester
    {
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // Four ICD-9/ICD-10 pairs. V65.3 and Z71.3 each appear twice, once under the ID
                // ending .1525 and once under .1528, as separate entries rather than as one entry
                // with two IDs.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "630", CodingSystem = CodingSystem.Icd9,DisplayName="Hydatidiform mole", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1623"} },
                    new CodingSystemCode { Code = "O07.4", CodingSystem = CodingSystem.Icd10,DisplayName="Failed attempted termination of pregnancy without complication", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1623"} },
                    new CodingSystemCode { Code = "V65.3", CodingSystem = CodingSystem.Icd9,DisplayName="Dietary surveillance and counseling", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1525"} },
                    new CodingSystemCode { Code = "Z71.3", CodingSystem = CodingSystem.Icd10,DisplayName="Dietary counseling and surveillance", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1525"} },
                    new CodingSystemCode { Code = "V65.3", CodingSystem = CodingSystem.Icd9,DisplayName="Dietary surveillance and counseling", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1528"} },
                    new CodingSystemCode { Code = "Z71.3", CodingSystem = CodingSystem.Icd10,DisplayName="Dietary counseling and surveillance", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1528"} },
                    new CodingSystemCode { Code = "V66.7", CodingSystem = CodingSystem.Icd9,DisplayName="Encounter for palliative care", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1579"} },
                    new CodingSystemCode { Code = "Z51.5", CodingSystem = CodingSystem.Icd10,DisplayName="Encounter for palliative care", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1579"} },
                };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // The single problem shares its value set ID with the first diagnosis pair.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "102872000", CodingSystem = CodingSystem.SnomedCt,DisplayName="Pregnancy on oral contraceptive (finding)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1623" } },
                };
            }
        }

        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                // Two RxNorm codes, each under its own value set ID.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "314153", CodingSystem = CodingSystem.RxNorm,DisplayName="orlistat 120 MG Oral Capsule", ValueSetIds = new string[]{"2.16.840.1.113883.3.600.1.1498"} },
                    new CodingSystemCode { Code = "860215", CodingSystem = CodingSystem.RxNorm,DisplayName="Megestrol Acetate 20 MG Oral Tablet", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1499" } },
                };
            }
        }
    
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                // Each value set ID here also appears elsewhere in the class: .1751 in
                // PatientProcedures, .1579 in ActivePatientDiagnoses, and .1525 and .1528 in both.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "10197000", CodingSystem = CodingSystem.SnomedCt,DisplayName="Psychiatric interview and evaluation (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1751"} },
                    new CodingSystemCode { Code = "304549008", CodingSystem = CodingSystem.SnomedCt,DisplayName="Giving encouragement to exercise (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1525"} },
                    new CodingSystemCode { Code = "386464006", CodingSystem = CodingSystem.SnomedCt,DisplayName="Prescribed diet education (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1528"} },
                    new CodingSystemCode { Code = "305284002", CodingSystem = CodingSystem.SnomedCt,DisplayName="Admission by palliative care physician (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1579"} },
                };
            }
        }


        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                // This mixes CPT-4, HCPCS and SNOMED CT codes. Two entries share the ID ending
                // .1751 and two share .1525, and the last entry's ID appears nowhere else in the
                // class.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode { Code = "90791", CodingSystem = CodingSystem.Cpt4, DisplayName="Psychiatric diagnostic evaluation", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1751" } },
                    new CodingSystemCode { Code = "G0101", CodingSystem = CodingSystem.Hcpcs, DisplayName="CERVICAL OR VAGINAL CANCER SCREENING; PELVIC AND CLINICAL BREAST EXAMINATION", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1751" } },
                    new CodingSystemCode { Code = "43644", CodingSystem = CodingSystem.Cpt4, DisplayName="Laparoscopy, surgical, gastric restrictive procedure; with gastric bypass and Roux-en-Y gastroenterostomy (roux limb 150 cm or less)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1525" } },
                    new CodingSystemCode { Code = "G8417", CodingSystem = CodingSystem.Hcpcs, DisplayName="CALCULATED BMI ABOVE NORMAL PARAMETERS AND A FOLLOW-UP PLAN WAS DOCUMENTED", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1525"} },
                    new CodingSystemCode { Code = "G8418", CodingSystem = CodingSystem.Hcpcs, DisplayName="CALCULATED BMI BELOW NORMAL PARAMETERS AND A FOLLOW-UP PLAN WAS DOCUMENTED", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1528" } },
                    new CodingSystemCode { Code = "103698003", CodingSystem = CodingSystem.SnomedCt, DisplayName="Patient referral to non-physician provider (procedure)", ValueSetIds = new string[]{ "2.16.840.1.113883.3.600.1.1527" } },
                };
            }
        }

        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                // patient doesn't have any lab results codes assigned to him.
                return null;
            }
        }

        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // The getter here always returns a four-element array, so the loop always runs unless
            // a subclass returns null.
            if (CustomDataCodes == null) return;

            foreach (var codeSystemCode in CustomDataCodes)
            {
                // Each of the four custom codes has one value set ID, so the test makes four
                // assertions.
                foreach (var valueSetId in codeSystemCode.ValueSetIds)
                {
                    // The match requires the code, the coding system Identifier and the
                    // sdtc:valueSet attribute on the same element somewhere under a section entry;
                    // a code emitted without that attribute fails the assertion.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codeSystemCode.Code, codeSystemCode.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codeSystemCode.Code, codeSystemCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        public override void AddCustomPatientData()
        {
            // 11797002 is not in CustomDataCodes, so the custom-data test does not look for it.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "11797002", "SNOMED");
            
            // instead of adding maincode_ord , just insert procedures performed.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Psychiatric interview and evaluation (procedure)", "MPROT", "procedure", "10197000", "SNOMED");
            // This and the two calls after it, with the call above, insert the four
            // CustomDataCodes entries as orders, each with its display name, the same type strings
            // and the SNOMED system.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Giving encouragement to exercise (procedure)", "MPROT", "procedure", "304549008", "SNOMED");
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Prescribed diet education (procedure)", "MPROT", "procedure", "386464006", "SNOMED");
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Admission by palliative care physician (procedure)", "MPROT", "procedure", "305284002", "SNOMED");
            // 103698003 is not a custom code; it matches the SNOMED CT entry at the end of
            // PatientProcedures.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Patient referral to non-physician provider (procedure)", "MPROT", "procedure", "103698003", "SNOMED");

            // The call shape is the same as in the other measure classes, but the third value is
            // different; no custom code refers to this row.
            DBHelpers.AddVitalSign(agentInfo, patientPersonId, "0001", encounterId1, "90", "150", "32.00", "");

            // The two numeric arguments are passed as literals; RemoveCustomPatientData removes
            // this exclusion using only the patient ID.
            DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 17, 1);
        }
        
        /// <summary>
        /// Clears the procedure table, the vital signs and the exclusion; the orders go with the
        /// patient.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            // Each of the three calls takes only the patient ID, with no encounter or code.
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveVitalSign(agentInfo, patientPersonId);
            DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
        }

        public override Guid MeasureId
        {
            get
            {
                // The GUID is parsed from a fixed string, so every call returns an equal value.
                return new Guid("40280381-3e93-d1af-013e-d6e2b772150d");
            }
        }

        public override string[] PatientNames
        {
            get
            {
                // Eight names, twice as many as in the other measure classes here.
                return new string[]
                {
                    "BARNETT ,CRYSTAL", "ELLIOTT ,ROSE", "GILL ,MARIAN", "HODGES ,JUDY", "MILLS ,HOLLY", "PATTERSON ,JUDITH", "TATE ,ISAAC", "WARD, SHELLY"
                };
            }
        }

        public override string MeasureMatId
        {
            get { return "69"; }
        }
        
        public override string[] NdcId 
        { 
            // Two eleven-digit strings, built as a new array on each call; this is the only class
            // among these that overrides NdcId.
            get { return new string[] { "00004025652", "00054460325" }; }
        }
    }
}
