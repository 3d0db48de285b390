/*
 * Configures QRDAMeasureTester for measure "50" and adds a check on data seeded outside the
 * standard arrays. AddCustomPatientData writes two SNOMED CT codes for the patient and its first
 * encounter through DBHelpers, and RemoveCustomPatientData clears them. The test then looks for
 * exactly those codes, as listed in CustomDataCodes, in the generated QRDA document held in
 * qrdaDom. Diagnoses and problems are null, so only procedures and the custom codes carry clinical
 * data for this measure.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS50v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Both inserts use agentInfo, patientPersonId and encounterId1 from the base class. Their
        /// codes, 371530004 and 103697008, are the two entries of CustomDataCodes, so changing one
        /// side without the other makes the custom-code test fail.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "371530004", "SNOMED", "order_management_", "txt_step");
            DBHelpers.AddProcDataToOrder(agentInfo, patientPersonId, "0001", encounterId1, "103697008");   
        }

        /// <summary>
        /// Uses the same agentInfo and patientPersonId as the insert step, so it must run before
        /// those values point to another patient.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Builds one XPath query for each pair of custom code and value set id, and asserts that
        /// the query matches at least one element below a section entry. Here that is 2 codes × 1
        /// value set = 2 assertions, and NUnit stops at the first one that fails.
        /// </summary>
        [Test()]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // CustomDataCodes returns an array in this class, so this guard only matters if a
            // subclass overrides it to return null.
            if (CustomDataCodes == null) return;

            foreach (var code in CustomDataCodes)
            {
                foreach (var valueSetId in code.ValueSetIds)
                {
                    // For 371530004, the query matches any element under an entry whose code is
                    // 371530004, whose codeSystem equals CodingSystem.SnomedCt.Identifier and
                    // whose attribute named sdtc:valueSet equals the set ending 1006. name()
                    // compares the prefixed name, so the output must write the attribute with the
                    // sdtc prefix.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1,
                        string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));  
                }
            }
        }

        /// <summary>
        /// Returns null rather than an empty array, so any reader of this property must treat null
        /// as no diagnoses; ActivePatientProblems below does the same.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get { return null; }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get { return null; }
        }

        /// <summary>
        /// Five CPT-4 visit codes, each under its own value set id.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[] {
new CodingSystemCode() {Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" }},
new CodingSystemCode() {Code = "99391", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; infant (age younger than 1 year)", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1024" }},
new CodingSystemCode() {Code = "99395", DisplayName = "PREV VISIT, EST, AGE 18-39", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1025" }},
new CodingSystemCode() {Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management, EST, AGE 18-39", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" }},
new CodingSystemCode() {Code = "99384", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; adolescent (age 12 through 17 years)", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1022" }},
                }; 
            }
        }

        /// <summary>
        /// Must list the same codes that AddCustomPatientData inserts. The value set ids of each
        /// entry decide how many assertions the custom-code test makes for it.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get { return new[]{
new CodingSystemCode() {Code = "371530004", DisplayName="Clinical consultation report (record artifact)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.121.12.1006" }},
new CodingSystemCode() {Code = "103697008", DisplayName="Patient referral for dental care (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1046" }}
            }; }
        }

        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-7aa509de6258"); }
        }

        /// <summary>
        /// Four names written as surname, space, comma, given name, returned exactly as written.
        /// </summary>
        public override string[] PatientNames
        {
            get { return new[] 
                { 
                    "George ,Lisa", 
                    "Mills ,Nina",
                    "Morton ,Marlene",
                    "Parker ,Melissa"
                }; }
        }

        public override string MeasureMatId
        {
            get { return "50"; }
        }
    }
}
