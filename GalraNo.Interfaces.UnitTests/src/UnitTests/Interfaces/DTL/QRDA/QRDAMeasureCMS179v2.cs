/*
 * Sets up a QRDA test for measure 179 by overriding QRDAMeasureTester members. The properties
 * return patient names, a measure GUID, an NDC id, and coded diagnoses, problems, a procedure, lab
 * results and a medication, each tagged with value set ids. AddCustomPatientData inserts one
 * SNOMED procedure for patientPersonId and encounterId1, and RemoveCustomPatientData clears that
 * store by patient. The NUnit test builds an XPath for each code and value set id in
 * CustomDataCodes and asserts that the inherited qrdaDom holds at least one matching node. For
 * that reason the inserted code and the listed custom code must stay the same.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QRDA;
using GalraNo.Interfaces.UnitTest;



namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS179v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Runs the same check as the measure 153 class, here for the single code 12843005 with
        /// value set ...101.12.1048. Each combination of code, code system identifier and value set
        /// id must match at least one element below a section entry.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null CustomDataCodes ends the test with no assertion. The override below returns
            // one code, so this path is not taken here.
            if (null == CustomDataCodes) return;

            // verify that the custom data codes are present in the appropriate places.
            foreach (CodingSystemCode code in CustomDataCodes)
            {
                // Makes one assertion per value set id, so every id on a code must be found in the
                // output.
                foreach (string valueSetId in code.ValueSetIds) // if there is more than one match, it's considered a match
                {
                    // sdtc:valueSet is matched by its literal prefixed name through name(), so no
                    // namespace binding for sdtc is needed. CodingSystem.Identifier supplies the
                    // value compared against codeSystem.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1, String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        /// <summary>
        /// Holds two ICD-9/ICD-10 pairs. 427.31 and I48.0 share ...117.1.7.1.202 with SNOMED
        /// 195080001 in ActivePatientProblems, and 093.20 and A52.03 share ...104.12.1017 with
        /// SNOMED 92944008.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new CodingSystemCode[] 
                { 
                    new CodingSystemCode
                    {Code = "427.31",DisplayName = "Atrial fibrillation",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.117.1.7.1.202" }}, 
                    new CodingSystemCode
                    { Code = "I48.0",DisplayName = "Paroxysmal atrial fibrillation",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] {"2.16.840.1.113883.3.117.1.7.1.202"}}, 
                    new CodingSystemCode
                    { Code = "093.20",DisplayName = "Syphilitic endocarditis of valve, unspecified",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1017" }}, 
                    new CodingSystemCode
                    { Code = "A52.03", DisplayName = "Syphilitic endocarditis",CodingSystem = CodingSystem.Icd10,ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.104.12.1017"}} 
                };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new CodingSystemCode[] 
                { 
                    new CodingSystemCode
                    { Code = "195080001",DisplayName = "Atrial fibrillation and flutter (disorder)",CodingSystem = CodingSystem.SnomedCt,ValueSetIds = new string[] { "2.16.840.1.113883.3.117.1.7.1.202" }}, 
                    new CodingSystemCode
                    { Code = "92944008",DisplayName = "Congenital abnormal shape of tricuspid valve (disorder)",CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.104.12.1017"}}
                };
            }
        }

        /// <summary>
        /// Holds only the SNOMED code that AddCustomPatientData writes to the procedure store. The
        /// two must change together, or Should_Contain_Appropriate_Codes_CustomData fails.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {

                return new CodingSystemCode[] 
                {
                    new CodingSystemCode
                    {
                        Code = "12843005",
                        DisplayName = "Subsequent hospital visit by physician (procedure)",
                        CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1048" }
                    }

                };
            }
        }

        /// <summary>
        /// Holds one CPT-4 entry, and the trailing comma after it is legal in an array initializer.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new CodingSystemCode[] 
                {   
                    new CodingSystemCode
                    {
                        Code = "99201",
                        DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                    },  
                    
                };
            }
        }

        /// <summary>
        /// Holds two LOINC entries with different value set ids.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new CodingSystemCode[] 
                {
                    new CodingSystemCode
                    {
                        Code = "72281-9",
                        DisplayName = "Days in therapeutic INR range/Days INR result determined [Ratio]",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1018" }
                    },
                    new CodingSystemCode
                    {
                        Code = "34714-6",
                        DisplayName = "INR in Blood by Coagulation assay",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.117.1.7.1.213" }
                    }          
                };
            }
        }

        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new CodingSystemCode[] 
                { 
                    new CodingSystemCode
                    {
                        Code = "855288",
                        DisplayName = "Warfarin Sodium 1 MG Oral Tablet",
                        CodingSystem = CodingSystem.RxNorm,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.117.1.7.1.232" }
                    }
                }; 
            }
        }

        /// <summary>
        /// Inserts SNOMED 12843005 for the test patient on encounterId1, the same code
        /// CustomDataCodes expects to find in the output.
        /// </summary>
        public override void AddCustomPatientData()
        {
            DBHelpers.AddProcToFtsMaster(this.agentInfo, patientPersonId, "0001", encounterId1, "12843005", "SNOMED", null, null);
        }

        /// <summary>
        /// Takes only agentInfo and patientPersonId, so the cleanup is keyed by patient rather than
        /// by the code that was inserted.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(this.agentInfo, patientPersonId);
        }

        /// <summary>
        /// CMS179v2
        /// </summary>
        public override Guid MeasureId { get { return new Guid("40280381-3e93-d1af-013e-9e3e037e08d6"); } }

        public override string[] NdcId { get { return new string[] { "00056016901" }; } } // coumidin

        public override string[] PatientNames { get { return new string[] { "FARLOW ,DENTON", "TREMAYNE ,OSWIN" }; } }

        /// <summary>
        /// Matches the number in the class name and in the summary on MeasureId.
        /// </summary>
        public override string MeasureMatId { get { return "179"; } }
    }
}
