/*
 * Sets up and checks one quality measure on top of QRDAMeasureTester. Besides overriding the
 * measure IDs and the expected diagnosis, problem, procedure and patient-name data, it writes
 * extra patient rows through DBHelpers and asserts that their codes appear in qrdaDom.
 * AddCustomPatientData passes the same three codes that CustomDataCodes lists, so the inserted
 * rows and that array have to change together. RemoveCustomPatientData takes only the agent and
 * the patient, not the encounter or the codes.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS157 : QRDAMeasureTester
    {

        /// <summary>
        /// Every add call passes the same agentInfo, patientPersonId, the literal "0001" and
        /// encounterId1, so all three rows attach to the first encounter of one patient.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Passes 169396008, the first CustomDataCodes entry. Changing the code here without
            // changing it there leaves the test searching for a code that no row carries.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "169396008", "code_surgical_management");
            // Passes 84755001, the second CustomDataCodes entry.
            DBHelpers.AddProToHPIOncFollowupTable(agentInfo, patientPersonId, "0001", encounterId1, "84755001");
            // The last argument, 38208-5, is the LOINC code that the third CustomDataCodes entry
            // expects. The three numeric strings before it are passed through as given, and the
            // test here does not check them.
            DBHelpers.AddVitalSign(agentInfo, patientPersonId, "0001", encounterId1, "90", "150", "30", "38208-5");
        }

        /// <summary>
        /// Both calls take only agentInfo and patientPersonId, so removal is chosen by patient and
        /// not by the encounter or codes used when adding.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveProToHPIOncFollowupTable(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Fails if any code and value set pair from CustomDataCodes is missing from the output.
        /// With three entries of one value set ID each, it makes three assertions. A null
        /// CustomDataCodes ends the test at once, and the test passes.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (CustomDataCodes == null)
                return;

            // Code and CodingSystem.Identifier are inserted verbatim into single-quoted XPath
            // literals, so neither may contain an apostrophe or the query cannot be parsed.
            foreach (var csCode in CustomDataCodes)
            {
                // A null ValueSetIds throws NullReferenceException here. An empty array adds no
                // assertion, so that code would go unchecked.
                foreach (var valueSetId in csCode.ValueSetIds)
                {
                    // The double-slash path matches nodes at any depth under an entry, and all
                    // three attributes must be on the same node. sdtc:valueSet is matched by its
                    // prefixed name through name(), so the output must use the sdtc prefix.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", csCode.Code, csCode.CodingSystem.Identifier, valueSetId)).Count,
                                 1,
                                 String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", csCode.Code, csCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        /// <summary>
        /// An ICD-9 and an ICD-10 code for the same condition, both filed under one value set ID.
        /// ActivePatientProblems uses that same ID.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[] 
                { 
                    new CodingSystemCode
                    {
                        Code = "140.0",
                        DisplayName = "Malignant neoplasm of upper lip, vermilion border",
                        CodingSystem = CodingSystem.Icd9,
                        ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1010" }
                    },
                    
                    new CodingSystemCode
                    {  
                        Code = "C00.0",
                        DisplayName = "Malignant neoplasm of external upper lip",
                        CodingSystem = CodingSystem.Icd10,
                        ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1010" }
                    },
                };
            }
        }

        /// <summary>
        /// A single SNOMED CT entry under the same value set ID as both diagnoses.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {                                        
                            Code = "109264009",
                            DisplayName = "Overlapping malignant neoplasm of skin (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1010" }
                        }
                    };
            }
        }

        /// <summary>
        /// The chemotherapy and radiation entries carry the same value set IDs as the first two
        /// CustomDataCodes entries. Those value sets are therefore reached both through these
        /// procedures and through the inserted custom rows.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "99202",
                            DisplayName =
                                @"Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                        },
                        new CodingSystemCode
                        {
                            Code = "96401",
                            DisplayName = "Chemotherapy administration, subcutaneous or intramuscular; non-hormonal anti-neoplastic",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1027" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99202",
                            DisplayName =
                                @"Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                        },
                        new CodingSystemCode
                        {
                            Code = "77427",
                            DisplayName = @"Radiation treatment management, 5 treatments",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1026" }
                        }
                    };
            }
        }

        /// <summary>
        /// Read by the custom-data test above. Each Code, its CodingSystem.Identifier and each
        /// value set ID together form one XPath search. DisplayName is not part of the search, so
        /// editing it does not change that test.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "169396008",
                            DisplayName = "Radiomimetic chemotherapy (procedure)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1027" }
                        },
                        new CodingSystemCode
                        {
                            Code = "84755001",
                            DisplayName = "Radiation therapy treatment management (procedure)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1026" }
                        },
                        new CodingSystemCode
                        {
                            Code = "38208-5",
                            DisplayName = @"Pain severity - Reported",
                            CodingSystem = CodingSystem.Loinc,
                            ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1028"}
                        }
                    };
            }
        }

        /// <summary>
        /// Four entries in the same surname, space, comma, given-name form used by the other
        /// measures.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                           {
                               "Norris ,Charles",
                               "Patrick ,Eric",
                               "Poole ,Ronnie",
                               "Rodgers ,Adam"
                           };
            }
        }

        /// <summary>
        /// Parsed from a fixed string on each read. An edit that breaks the GUID format throws
        /// FormatException.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-62af4c523143"); }
        }

        /// <summary>
        /// The number from the class name, as a string.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "157"; }
        }
      
    }
}
