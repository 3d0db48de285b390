/*
 * Describes one quality measure to QRDAMeasureTester and checks that extra patient data written
 * straight to the database shows up in the generated QRDA output. AddCustomPatientData adds two
 * rows through AddProToHistoriesMaster, one vital sign, and two SNOMED rows through
 * AddProcToFtsMaster, all for the same patient and first encounter. The four procedure codes it
 * passes are four of the six CustomDataCodes entries. Should_Contain_Appropriate_Codes_CustomData
 * searches qrdaDom once per code and value set ID. The other overrides give the diagnosis, problem
 * and procedure codes, a null lab-result list, the measure IDs and six patient names.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS165v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Six custom entries with one value set ID each give six assertions, one per code. The
        /// early return applies only if CustomDataCodes is null, which this class never returns.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (CustomDataCodes == null)
                return;

            // Code and CodingSystem.Identifier are pasted into single-quoted XPath literals by
            // String.Format, so none of them may contain an apostrophe.
            foreach (var csCode in CustomDataCodes)
            {
                // The inner loop needs a non-null ValueSetIds. An empty array yields no assertion
                // and leaves that code unchecked.
                foreach (var valueSetId in csCode.ValueSetIds)
                {
                    // The count only has to reach 1, so a code written in several entries still
                    // passes. The path descends through every section entry at any depth, so the
                    // test does not tie a code to a particular section. For example, the 108241001
                    // entry passes if any element under any entry has that code, the SNOMED CT
                    // identifier and its value set ID.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", csCode.Code, csCode.CodingSystem.Identifier, valueSetId)).Count,
                                 1,
                                 String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", csCode.Code, csCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        /// <summary>
        /// Eight ICD entries in ICD-9 and ICD-10 pairs, each pair sharing one value set ID. Each of
        /// those four IDs also appears on one SNOMED CT entry in ActivePatientProblems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "585.5",
                            DisplayName = "Chronic kidney disease, Stage V",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1002" }
                        },
                        new CodingSystemCode
                        {
                            Code = "N18.5",
                            DisplayName = "Chronic kidney disease, stage 5",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1002" }
                        },
                        new CodingSystemCode
                        {
                            Code = "585.6",
                            DisplayName = "End stage renal disease",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.353" }
                        },
                        new CodingSystemCode
                        {
                            Code = "N18.6",
                            DisplayName = "End stage renal disease",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.353" }
                        }, 
                        new CodingSystemCode
                        {
                            Code = "401.0",
                            DisplayName = "Malignant essential hypertension",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.104.12.1011" }
                        },
                        new CodingSystemCode
                        {
                            Code = "I10",
                            DisplayName = "Essential (primary) hypertension",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.104.12.1011" }
                        }, 
                        new CodingSystemCode
                        {
                            Code = "633.11",
                            DisplayName = "Tubal pregnancy with intrauterine pregnancy",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.378" }
                        },
                        new CodingSystemCode
                        {
                            Code = "O00.1",
                            DisplayName = "Tubal pregnancy",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.378" }
                        }
                    };
            }
        }

        /// <summary>
        /// Four SNOMED CT entries, one for each value set ID used by the ICD pairs in
        /// ActivePatientDiagnoses. Their order follows the order of those pairs.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "433146000",
                            DisplayName = "Chronic kidney disease stage 5 (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1002" }
                        },

                        new CodingSystemCode
                        {
                            Code = "236435004",
                            DisplayName = "End stage renal failure on dialysis (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.353" }
                        },
                        
                        new CodingSystemCode
                        {
                            Code = "10725009",
                            DisplayName = "Benign hypertension (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.104.12.1011" }
                        }, 
                        
                        new CodingSystemCode
                        {
                            Code = "102872000",
                            DisplayName = "Pregnancy on oral contraceptive (finding)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.378" }
                        }
                    };
            }
        }

        /// <summary>
        /// Drives the custom-data test. The first two and the last two codes match literal codes
        /// passed in AddCustomPatientData. The two LOINC blood pressure codes match no literal
        /// there; the vital sign call is the only add call whose code argument is empty.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            // Passed to AddProToHistoriesMaster. Its value set ID is also on the
                            // 90920 entry in PatientProcedures.
                            Code = "108241001",
                            DisplayName = "Dialysis procedure (procedure)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1013" }
                        },
                        new CodingSystemCode
                        {
                            Code = "12976005",
                            DisplayName = "Donor nephrectomy (procedure)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1012" }
                        },
                        new CodingSystemCode
                        {
                            Code = "8462-4",
                            DisplayName = "Diastolic blood pressure",
                            CodingSystem = CodingSystem.Loinc,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1033" }
                        },
                        new CodingSystemCode
                        {
                            Code = "8480-6",
                            DisplayName = "Systolic blood pressure",
                            CodingSystem = CodingSystem.Loinc,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1032" }
                        },
                        new CodingSystemCode
                        {
                            Code = "385972005",
                            DisplayName = "Dialysis care education (procedure)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1016" }
                        },
                        new CodingSystemCode
                        {
                            Code = "233591003",
                            DisplayName = "Hemoperfusion (procedure)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1015" }
                        },
                    };
            }
        }

        /// <summary>
        /// Ten entries: nine CPT-4 and one HCPCS, each with one value set ID. The 90920 and 50300
        /// entries carry the same value set IDs as the first two CustomDataCodes entries, so those
        /// sets are covered both by these procedures and by the custom history rows. DisplayName
        /// values here are shortened text, and no test in this class compares them.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "G0438",
                            DisplayName = "ANNUAL WELLNESS VISIT",
                            CodingSystem = CodingSystem.Hcpcs  ,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1240" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99512",
                            DisplayName = @"Home visit for hemodialysis",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1014" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99341",
                            DisplayName =
                                @"Home visit for the evaluation and management of a new patient",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1016" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99201",
                            DisplayName =
                                @"Office or other outpatient visit for the evaluation and management of a new patient",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99241",
                            DisplayName = @"Office consultation for a new or established patient",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1008" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99395",
                            DisplayName =
                                @"Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1025" }
                        },
                        new CodingSystemCode
                        {
                            Code = "99385",
                            DisplayName =
                                @"Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1023" }
                        },
                        new CodingSystemCode
                        {
                            Code = "90920",
                            DisplayName = @"End-stage renal disease (ESRD) related services per full month",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1013" }
                        },
                        new CodingSystemCode
                        {
                            Code = "50300",
                            DisplayName = @"Donor nephrectomy (including cold preservation)",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1012" }
                        },
                        new CodingSystemCode
                        {
                            Code = "36820",
                            DisplayName = @"Arteriovenous anastomosis, open; by forearm vein transposition)",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.109.12.1011" }
                        }
                    };
            }
        }

        /// <summary>
        /// Overridden to return null, so this measure supplies no lab-result codes. Any reader of
        /// this member has to handle null.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Every call passes agentInfo, patientPersonId, the literal "0001" and encounterId1, so
        /// all five rows belong to one patient and encounter. Each code argument must stay in step
        /// with CustomDataCodes, since the test looks for those codes in the output.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // The two history rows use the same trailing string argument and differ only in code:
            // 108241001 here, 12976005 next.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "108241001", "code_surgical_management");
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "12976005", "code_surgical_management");
            // The three numeric strings are passed through unchanged. The last argument is empty
            // here, while QRDAMeasureCMS157 passes a LOINC code in the same position.
            DBHelpers.AddVitalSign(agentInfo, patientPersonId, "0001", encounterId1, "90", "150", "30", "");
            // The coding system is given as the literal "SNOMED", and both trailing arguments are
            // null. The next call differs only in its code, 233591003.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "385972005", "SNOMED", null, null);
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "233591003", "SNOMED", null, null);
        }

        /// <summary>
        /// Both calls take only agentInfo and patientPersonId, so removal is not tied to the
        /// encounter or the codes used when adding.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
            DBHelpers.RemoveVitalSign(agentInfo, patientPersonId);
        }

        /// <summary>
        /// Parsed from a fixed string on each read. An edit that breaks the GUID format throws
        /// FormatException.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-66bc02da4dee"); }
        }

        /// <summary>
        /// Six entries in upper case, in the same surname, space, comma, given-name form as the
        /// other measures. The upper case is part of each string.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                           {
                               "BASS ,DUANE",
                               "CURTIS ,HEIDI",
                               "ELLIOTT ,GERALD",
                               "PARK ,MANUEL",
                               "STEWART ,RHONDA",
                               "VARGAS ,MICHAEL"
                           };
            }
        }

        /// <summary>
        /// The number from the class name, as a string rather than an int.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "165"; }
        }  
    }
}
