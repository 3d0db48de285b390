/*
 * Supplies fixture data for measure 138 to QRDAMeasureTester and writes two extra database facts
 * for the test patient. AddCustomPatientData records a light-smoker finding through the
 * smoking-and-cessation helper and then a CQM exclusion, both under encounterId1. CustomDataCodes
 * lists that finding and a cessation-education procedure, which
 * Should_Contain_Appropriate_Codes_CustomData then expects in the QRDA XML held in qrdaDom.
 * RemoveCustomPatientData calls the exclusion-removal helper for the patient.
 * ActivePatientDiagnoses returns null, so this measure declares problems, procedures, medications
 * and NDC identifiers but no diagnoses.
 */
using System;
using System.CodeDom;
using System.Linq;
using GalraNo.Interfaces.Common;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS138v2 : QRDAMeasureTester
    {
        protected Guid patientProcedureId;

         /// <summary>
         /// Checks each custom code under each of its value-set OIDs. With two codes and one OID
         /// each, the test runs two queries and two assertions. A failed assertion throws and ends
         /// the test, so a later code is not checked in that run once an earlier one fails.
         /// </summary>
         [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // CustomDataCodes is overridden below to return a non-null array, so this guard only
            // takes effect if that override changes to return null.
            if (CustomDataCodes == null)
            {
                return;
            }
            foreach (var codingSystemCode in CustomDataCodes)
            {
                foreach (var valueSetId in codingSystemCode.ValueSetIds)
                {
                    // The // step accepts the coded element at any depth under a section entry.
                    // All three attribute tests must hold on the same element, so a code present
                    // with a different OID or code system does not count as a match.
                    var nodes =
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                codingSystemCode.Code, codingSystemCode.CodingSystem.Identifier, valueSetId));
                    // At least one match is required, so duplicate entries for the same code pass.
                    // The message names the code, system identifier and OID that were not found.
                    Assert.GreaterOrEqual(nodes.Count, 1, string.Format(
                        "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                        codingSystemCode.Code, codingSystemCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }
        /// <summary>
        /// Builds a new Guid from the literal on every read; a malformed literal would throw
        /// FormatException.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-5cd94a4d64fa");
            }
        }

        /// <summary>
        /// Two 11-digit NDC identifiers kept as strings so their leading zeros are preserved.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new string[]
                    {
                        "00113034405",
                        "00378087399"
                    };
            }
        }

        /// <summary>
        /// Returns null, not an empty array, so any caller of this override must treat null as
        /// having no diagnoses.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// Three SNOMED CT findings, each in a different value set. The light-smoker code 160603005
        /// also appears in CustomDataCodes and in the AddCustomPatientData call, so it is listed
        /// both here and as custom data.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                        {
                            Code = "300936002",
                            DisplayName = "Terminal illness (finding)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new []{"2.16.840.1.113883.3.526.3.1259"}
                        },
                        new CodingSystemCode
                        {
                            Code = "105539002",
                            DisplayName = "Non-smoker for personal reasons (finding)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new []{"2.16.840.1.113883.3.526.3.1189"}
                        },
                        new CodingSystemCode
                        {
                            Code = "160603005",
                            DisplayName = "Light cigarette smoker (1-9 cigs/day) (finding)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new []{"2.16.840.1.113883.3.526.3.1170"}
                        }
                };
            }
        }

        /// <summary>
        /// Fourteen procedures, one HCPCS and thirteen CPT-4, each tagged with a distinct value-set
        /// OID. Removing an entry therefore drops that value set from the fixture entirely rather
        /// than just one of several codes for it.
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
                        DisplayName = "ANNUAL WELLNESS VISIT; INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), INITIAL VISIT",
                        CodingSystem = CodingSystem.Hcpcs,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1240"}
                    },
                    new CodingSystemCode
                    {
                        Code = "96152",
                        DisplayName =
                            "Health and behavior intervention, each 15 minutes, face-to-face; individual",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1020"}
                    },
                    new CodingSystemCode
                    {
                        Code = "96150",
                        DisplayName =
                            "Health and behavior assessment (eg, health-focused clinical interview, behavioral observations, psychophysiological monitoring, health-oriented questionnaires), each 15 minutes face-to-face with the patient; initial assessment",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1245"}
                    },
                    new CodingSystemCode
                    {
                        Code = "97003",
                        DisplayName = "Occupational therapy evaluation",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1011"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99201",
                        DisplayName =
                            "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1001"}
                    },
                    new CodingSystemCode
                    {
                        Code = "92002",
                        DisplayName =
                            "Ophthalmological services: medical examination and evaluation with initiation of diagnostic and treatment program; intermediate, new patient",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1285"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99395",
                        DisplayName =
                            "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1025"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99412",
                        DisplayName = "Preventive medicine counseling and/or risk factor reduction intervention(s) provided to individuals in a group setting (separate procedure); approximately 60 minutes",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1027"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99429",
                        DisplayName = "Unlisted preventive medicine service",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1030"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99404",
                        DisplayName = "Preventive medicine counseling and/or risk factor reduction intervention(s) provided to an individual (separate procedure); approximately 60 minutes",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1026"}
                    },
                    new CodingSystemCode
                    {
                        Code = "99387",
                        DisplayName =
                            "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 65 years and older",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1023"}
                    },
                    new CodingSystemCode
                    {
                        Code = "90791",
                        DisplayName = "Psychiatric diagnostic evaluation",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1492"}
                    },
                    new CodingSystemCode
                    {
                        Code = "90834",
                        DisplayName = "Psychotherapy, 45 minutes with patient and/or family member",
                        CodingSystem = CodingSystem.Cpt4, 
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1496"}
                    },
                    new CodingSystemCode
                    {
                        Code = "90845",
                        DisplayName = "Psychoanalysis",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1141"}
                    }
                };
            }
        }

        /// <summary>
        /// Two RxNorm medications that share one value-set OID, so that value set is covered by two
        /// codes.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode
                    {
                        Code = "359817",
                        DisplayName = "Nicotine 2 MG Lozenge359817",
                        CodingSystem = CodingSystem.RxNorm,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1190"}
                    },
                     new CodingSystemCode
                    {
                        Code = "998679",
                        DisplayName = "168 HR Clonidine 0.0125 MG/HR Transdermal Patch",
                        CodingSystem = CodingSystem.RxNorm,
                        ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1190"}
                    }
                };
            }
        }

        /// <summary>
        /// Two SNOMED CT codes with one OID each, giving two assertions in the custom-data test.
        /// The first is the code passed to the smoking helper in AddCustomPatientData; the second,
        /// a cessation-education procedure, has its own value set.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get 
            {
                return new CodingSystemCode[]
                {
                    new CodingSystemCode
                    {
                        Code = "160603005",
                        DisplayName = "Light cigarette smoker (1-9 cigs/day) (finding)",
                        CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1170"}
                    },
                            new CodingSystemCode
                    {
                        Code = "225323000",
                        DisplayName = "Smoking cessation education (procedure)",
                        CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.509"}
                    }

                };
            }
        }

        /// <summary>
        /// Writes the smoking data first and then the exclusion, both for patientPersonId under
        /// encounterId1 with the literal "0001". The call has the same shape as the one in the
        /// measure 131 class. The code and display name passed here match the first CustomDataCodes
        /// entry character for character, which the custom-data test relies on.
        /// </summary>
        public override void AddCustomPatientData()
        {
            GalraNo.Interfaces.UnitTest.DBHelpers.AddSocialHistorySmokingInfoAndCessation(agentInfo, patientPersonId,
                                                                                          "0001", encounterId1,
                                                                                          "160603005",
                                                                                          "Light cigarette smoker (1-9 cigs/day) (finding)"
                                                                                          , true);
            // Adds a CQM exclusion record for the same patient and encounter, passing the two
            // integer arguments as 1 and 1.
            GalraNo.Interfaces.UnitTest.DBHelpers.AddCQMExclusion(agentInfo,
                                patientPersonId,
                                "0001",
                                encounterId1,
                                1, 1);
        }
        /// <summary>
        /// The helper receives only agentInfo and patientPersonId, so the removal is scoped by
        /// patient rather than by encounter or code.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            GalraNo.Interfaces.UnitTest.DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
        }


        /// <summary>
        /// Eight display names in "LAST ,FIRST" form. The last two sit on one source line but are
        /// separate array elements.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new string[]
                    {
                        "CALDWELL ,DENISE", 
                        "GLOVER ,TODD", 
                        "HUNTER ,TOMMY",
                        "MCDONALD ,BRENDA", 
                        "MCGEE ,FREDDIE", 
                        "OWENS ,RENE",
                        "PHILLIPS ,ETHEL", "PIERCE ,LUCILLE"
                    };
            }
        }

       
        /// <summary>
        /// MAT number as a literal matching the number in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "138"; }
        }
    }
}
