/*
 * Configures QRDAMeasureTester for measure "56" around a hip procedure and functional status
 * codes. AddCustomPatientData seeds a SNOMED CT history procedure and a row of LOINC functional
 * status codes through DBHelpers, and RemoveCustomPatientData clears both stores. The custom-code
 * test then searches the generated QRDA document in qrdaDom for each code in CustomDataCodes. The
 * standard arrays add fracture diagnoses, two problems, and visit and arthroplasty procedures.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS56 : QRDAMeasureTester
{
        /// <summary>
        /// Writes data for patientPersonId and encounterId1 from the base class. For the
        /// custom-code test to pass, CustomDataCodes must name the codes written here.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // 76915002 is the first entry of CustomDataCodes and uses the value set ending 1006,
            // the same set as procedures 27130 and S2118.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "76915002", "code_surgical_management");
            // Passes eight LOINC codes in order and string.Empty for the fourteen remaining slots.
            // The first code, 71940-1, is not in CustomDataCodes, so the test does not check it,
            // but the other seven are checked.
            DBHelpers.AddFunctionalStatuses(agentInfo, patientPersonId, "0001", encounterId1, "71940-1",
               "71955-9", "71956-7", "71957-5", "71958-3", "71959-1",    
               "71960-9", "71961-7", string.Empty,string.Empty,string.Empty,
               string.Empty, string.Empty,string.Empty,string.Empty, string.Empty,
               string.Empty, string.Empty,string.Empty,string.Empty,string.Empty,string.Empty);
        }

        /// <summary>
        /// Clears both stores that the insert step wrote to, using the same agentInfo and
        /// patientPersonId. It must run before those values point to another patient.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveFunctionalStatuses(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Runs the same check as QRDAMeasureCMS50v2: one XPath query per pair of custom code and
        /// value set id, and each query must match at least one element under a section entry.
        /// Eight codes with one value set each make eight assertions, and the first failure stops
        /// the test.
        /// </summary>
        [Test()]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // CustomDataCodes never returns null in this class, so the guard only applies if a
            // subclass returns null.
            if (CustomDataCodes == null) return;

            foreach (var code in CustomDataCodes)
            {
                foreach (var valueSetId in code.ValueSetIds)
                {
                    // For 71956-7, the query looks for an element with code 71956-7, a codeSystem
                    // equal to CodingSystem.Loinc.Identifier and an attribute named sdtc:valueSet
                    // equal to the set ending 1029. name() matches the prefixed name, so the
                    // output must use the sdtc prefix.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1,
                        string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));  
                }
            }
        }

        /// <summary>
        /// An ICD-9 and an ICD-10 fracture code that share one value set id.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "808.2", DisplayName = "Closed fracture of pubis", CodingSystem =  CodingSystem.Icd9,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.113.12.1037" }},
new CodingSystemCode() {Code = "S32.309K", DisplayName = "Unspecified fracture of unspecified ilium, subsequent encounter for fracture with nonunion", CodingSystem =  CodingSystem.Icd10,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.113.12.1037" }}
                }; 
            }
        }

        /// <summary>
        /// Two SNOMED CT problems in different value sets: a fracture code in the set used by the
        /// diagnoses, and a dementia code in a set of its own.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "86731008", DisplayName = "Multiple open fractures of pelvis with disruption of pelvic circle (disorder)", CodingSystem =  CodingSystem.SnomedCt,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.113.12.1037" }},
new CodingSystemCode() {Code = "428351000124105", DisplayName = "Severe dementia (disorder)", CodingSystem =  CodingSystem.SnomedCt,ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1025" }}
                };            
            }
        }

        /// <summary>
        /// Two CPT-4 visit codes, each with its own value set, then CPT-4 27130 and HCPCS S2118.
        /// Those two share the set ending 1006 with the seeded history code.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" }},
new CodingSystemCode() {Code = "99245", DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 80 minutes are spent face-to-face with the patient and/or family.", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1008" }},
new CodingSystemCode() {Code = "27130", DisplayName = "Arthroplasty, acetabular and proximal femoral prosthetic replacement (total hip arthroplasty), with or without autograft or allograft", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.198.12.1006" }},
new CodingSystemCode() {Code = "S2118", DisplayName = "METAL-ON-METAL TOTAL HIP RESURFACING, INCLUDING ACETABULAR AND FEMORAL COMPONENTS", CodingSystem =  CodingSystem.Hcpcs,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.198.12.1006" }}
                };
            }
        }

        /// <summary>
        /// Eight codes: the seeded SNOMED CT procedure and seven of the LOINC functional status
        /// codes, all seven under the value set ending 1029. The order here differs from the insert
        /// order, which does not matter because the test checks each code on its own.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "76915002", DisplayName = "Arthroplasty, acetabular and proximal femoral prosthetic replacement, with autograft (procedure)", CodingSystem =  CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.198.12.1006" }},
new CodingSystemCode() {Code = "71956-7", DisplayName = "PROMIS-29 - sleep disturbance - raw score", CodingSystem =  CodingSystem.Loinc, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1029" }},
new CodingSystemCode() {Code = "71955-9", DisplayName = "PROMIS-29 - sleep disturbance - T score", CodingSystem =  CodingSystem.Loinc, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1029" }},
new CodingSystemCode() {Code = "71957-5", DisplayName = "PROMIS-29 - satisfaction with participation in social roles - T score", CodingSystem =  CodingSystem.Loinc, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1029" }},
new CodingSystemCode() {Code = "71958-3", DisplayName = "PROMIS-29 - satisfaction with participation in social roles - raw score", CodingSystem =  CodingSystem.Loinc, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1029" }},
new CodingSystemCode() {Code = "71959-1", DisplayName = "PROMIS-29 - physical function - T score- raw score", CodingSystem =  CodingSystem.Loinc, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1029" }},
new CodingSystemCode() {Code = "71960-9", DisplayName = "PROMIS-29 - physical function - raw score- raw score", CodingSystem =  CodingSystem.Loinc, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1029" }},
new CodingSystemCode() {Code = "71961-7", DisplayName = "PROMIS-29 - pain interference - T score", CodingSystem =  CodingSystem.Loinc, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.118.12.1029" }}
                }; }
        }

        /// <summary>
        /// Four names written as surname, space, comma, given name, returned exactly as written.
        /// </summary>
        public override string[] PatientNames
        {
            get { return new[] 
                { 
                    "Bennett ,Miguel", 
                    "Gibson ,Ross",
                    "Mcgee ,Arthur",
					"West ,Melvin"
                }; }
        }

        /// <summary>
        /// Parsed from a fixed string on every read; a malformed string would throw FormatException
        /// when the property is read.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-8b6a8aca4a39"); }
        }

        public override string MeasureMatId
        {
            get { return "56"; }
        }
    }
}
