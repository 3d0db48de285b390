/*
 * Supplies the fixture data for one QRDA measure test: the diagnoses, problems, medications,
 * procedures, custom codes, patient names and identifiers that the inherited QRDAMeasureTester
 * members work with. AddCustomPatientData seeds orders and procedure rows for the inherited
 * patient and encounter, and RemoveCustomPatientData clears them for the same patient. The one
 * test here checks every code and value set pair in CustomDataCodes against the parsed output held
 * in qrdaDom. The seeded rows and CustomDataCodes describe the same codes, so a code added to the
 * list without being seeded makes the test fail unless the output gets it some other way.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Every property override builds and returns a new array on each read, so a caller that
    /// changes the array it receives does not affect later reads.
    /// </summary>
    public class QRDAMeasureCMS2v2 : QRDAMeasureTester
    {
        #region Test cases

        /// <summary>
        /// Passes only if, for every code and every one of its value set IDs, at least one element
        /// under a structured-body entry carries that exact code, code system identifier and
        /// sdtc:valueSet value. With the current list of 11 single-value-set codes that makes 11
        /// assertions, and the first failed assertion ends the test. DisplayName is never part of
        /// the query, so display names are not checked.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null list means there are no custom codes to check, and the test passes without
            // asserting anything.
            if (CustomDataCodes == null)
                return;
            foreach (CodingSystemCode t in CustomDataCodes)
            {
                // A code is checked once per value set ID, so the same code under two value sets
                // must appear on two elements, each tagged with its own sdtc:valueSet.
                foreach (string valueSetId in t.ValueSetIds)
                {
                    // The '//' after entry matches elements at any depth below an entry. The value
                    // set attribute is matched through name(), so its prefix must be exactly sdtc.
                    // For the first custom code the query asks for code='225337009', the SNOMED CT
                    // identifier and sdtc:valueSet='2.16.840.1.113883.3.600.559'.
                    Assert.GreaterOrEqual(
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                t.Code, t.CodingSystem.Identifier, valueSetId)).Count, 1,
                        string.Format(
                            "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                            t.Code, t.CodingSystem.Identifier, valueSetId));
                }
            }
        }        

        #endregion

        #region Measure Properties

        /// <summary>
        /// Two ICD-9 and two ICD-10 diagnoses, paired so that each of the two value set IDs used
        /// here has one code from each system.
        /// </summary>
        public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                    {
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "296.40",
                                DisplayName =
                                    "Bipolar I disorder, most recent episode (or current) manic, unspecified",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.Icd9,
                                ValueSetIds = new[] {"2.16.840.1.113883.3.600.450"}
                            },
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "F31.9",
                                DisplayName = "Bipolar disorder, unspecified",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.Icd10,
                                ValueSetIds = new[] {"2.16.840.1.113883.3.600.450"}
                            },
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "298.0",
                                DisplayName = "Depressive type psychosis",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.Icd9,
                                ValueSetIds = new[] {"2.16.840.1.113883.3.600.145"}
                            },
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "F43.23",
                                DisplayName = "Adjustment disorder with mixed anxiety and depressed mood",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.Icd10,
                                ValueSetIds = new[] {"2.16.840.1.113883.3.600.145"}
                            }
                    };
            }
        }

        /// <summary>
        /// SNOMED CT problems that reuse the two value set IDs of the diagnoses above, one code for
        /// each value set.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                    {
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "10875004",
                                DisplayName = "Severe mixed bipolar I disorder with psychotic features, mood-incongruent (disorder)",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.450"}
                            },
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "18818009",
                                DisplayName = "Moderate recurrent major depression (disorder)",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.145" }
                            }
                    };
            }
        }

        /// <summary>
        /// Two RxNorm medications, each in a value set of its own.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new[]
                    {
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "248642",
                                DisplayName = "Fluoxetine 60 MG Oral Tablet",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.RxNorm,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.469"}
                            },
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "1000048",
                                DisplayName = "Doxepin Hydrochloride 10 MG Oral Capsule",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.RxNorm,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.470"}
                            }
                    };
            }
        }

        /// <summary>
        /// A CPT-4 code and an HCPCS code that share one value set ID, so that value set spans two
        /// coding systems.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                    {
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "90791",
                                DisplayName = "Psychiatric diagnostic evaluation",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.Cpt4,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.1916"}
                            },
                        new GalraNo.Interfaces.Common.CodingSystemCode
                            {
                                Code = "G0101",
                                DisplayName = "CERVICAL OR VAGINAL CANCER SCREENING; PELVIC AND CLINICAL BREAST EXAMINATION",
                                CodingSystem = GalraNo.Interfaces.Common.CodingSystem.Hcpcs,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.1916"}
                            }
                    };
            }
        }

        /// <summary>
        /// No lab result codes apply to this measure. The property returns null rather than an
        /// empty array, which is the case the test method guards against for CustomDataCodes.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get { return null; }
        }

        // The CodeSet describes clinical concepts or functions pertinent to the monitoring, 
        // control, support, or treatment of behavioral or mental health. The CodeSet includes 
        // Suicide Risk Assessment - 2.16.840.1.113883.3.600.1545, and SNOMED CT concept 
        //'225337009' indicating the assessment was provided to the patient.

        public override CodingSystemCode[] CustomDataCodes
        {
            // Eleven code and value set pairs. Several codes appear twice with different value
            // sets because the test checks each pair on its own. Every distinct code here is
            // seeded once by AddCustomPatientData, which also adds 11797002, a code this list does
            // not check.
            get {
                return new[]
                    {
                        new CodingSystemCode
                            {
                                // Only Code, the code system identifier and the value set ID of
                                // this entry reach the test's query; DisplayName is carried along
                                // but never compared.
                                Code = "225337009",
                                DisplayName = "Suicide risk assessment (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.559" }
                            },
                        new CodingSystemCode
                            {
                                Code = "10197000",
                                DisplayName = "Psychiatric interview and evaluation (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.1542" }
                            },
                        new CodingSystemCode
                            {
                                Code = "10197000",
                                DisplayName = "Suicide risk assessment (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.1545" }
                            },
                        new CodingSystemCode
                           {
                               Code = "372067001",
                               DisplayName = "Implementation of measures to provide psychological support (regime/therapy)",
                               CodingSystem = CodingSystem.SnomedCt,
                               ValueSetIds = new[] { "2.16.840.1.113883.3.600.467" }
                           },
                        new CodingSystemCode
                           {
                               Code = "372067001",
                               DisplayName = "Implementation of measures to provide psychological support (regime/therapy)",
                               CodingSystem = CodingSystem.SnomedCt,
                               ValueSetIds = new[] { "2.16.840.1.113883.3.600.468" }
                           },
                        new CodingSystemCode
                            {
                                Code = "183524004",
                                DisplayName = "Referral to psychiatry service (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.537" }
                            },
                        new CodingSystemCode
                            {
                                Code = "183524004",
                                DisplayName = "Referral to psychiatry service (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.538" }
                            },
                        new CodingSystemCode
                            {
                                Code = "73831-0",
                                DisplayName = "Adolescent depression screening assessment",
                                CodingSystem = CodingSystem.Loinc,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.2452" }
                            },
                        new CodingSystemCode
                            {
                                Code = "73832-8",
                                DisplayName = "Adult depression screening assessment",
                                CodingSystem = CodingSystem.Loinc,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.2449" }
                            },
                        new CodingSystemCode
                            {
                                Code = "428171000124102",
                                DisplayName = "Depression Screening Negative (finding)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.2451" }
                            },
                        new CodingSystemCode
                            {
                                Code = "428181000124104",
                                DisplayName = "Depression Screening Positive (situation)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.600.2450" }
                            }
                    };
            }
        }

        /// <summary>
        /// Add custom data to the DB for the given patient
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Gives the first encounter a SNOMED procedure row, five orders and a negative
            // screening result. It then creates a second encounter that holds the adult screening
            // and a positive result. Code systems are passed as plain strings such as SNOMED or
            // LOINC, not as CodingSystem values. The codes used here are the ones the test later
            // expects in the output, so changing a code in one place needs the same change in the
            // other.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "11797002",
                                         "SNOMED", null, null);

            // Suicide Risk Assessment 
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, 
                "Suicide risk assessment (procedure)", "MPROT", "procedure", "225337009", 
                "SNOMED", null, null);
            // This code also appears in CustomDataCodes under value set .1545, so this single
            // order has to satisfy both the .1542 and the .1545 checks.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, 
                "Psychiatric interview and evaluation (procedure)", "MPROT", "procedure", "10197000", 
                "SNOMED", null, null);
            // One order for 372067001 has to produce output tagged with both value set .467 and
            // value set .468 for the test to pass.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1,
                "Implementation of measures to provide psychological support (regime/therapy)", 
                "MPROT", "procedure", "372067001", "SNOMED", null, null);
            // As with 372067001, this single order for 183524004 has to satisfy two checks, for
            // value set .537 and value set .538.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1,
                "Referral to psychiatry service (procedure)", "MPROT", "procedure", "183524004", 
                "SNOMED", null, null);
            // This order uses the LOINC system string. Its adult counterpart 73832-8 is added as a
            // procedure row on the second encounter, not as an order.
            DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1,
                "Adolescent depression screening assessment)", "MPROT", "procedure", "73831-0", 
                "LOINC", null, null);
             
            // Negative score for depression (this is actually an observation but is listed in both the encounter activity 
            // and in the observable entity codeset).
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "428171000124102",
                "SNOMED", null, null);

            // add additional encounter activity
            Guid encounter2 = DBHelpers.AddEncounter(agentInfo, patientPersonId, false,
                             ((InstanceMgr)agentInfo).Options["Practice_Id"].GetString(),
                             DateTime.Parse("1/2/2007 10:00:00 AM"), DBHelpers.ProviderId);
            // Attached to encounter2 rather than encounterId1, so the adult screening and the
            // positive result sit on a different encounter from the adolescent screening and the
            // negative result.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounter2, "73832-8",
                "LOINC", null, null);
             
            // Positive score for depression (this is actually an observation but is listed in both the encounter activity 
            // and in the observable entity codeset).
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounter2, "428181000124104",
                "SNOMED", null, null);
        }

        /// <summary>
        /// Remove custom data from the DB for the given patient
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            // Takes the same agentInfo and patientPersonId that AddCustomPatientData used, so it
            // works on the FtsMaster data seeded for that patient.
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);         
        }

        public override Guid MeasureId
        {
            // A fixed GUID parsed from its string form on every read, so each access gives an
            // equal value.
            get { return new Guid("40280381-3e93-d1af-013e-9f642782222a"); }
        }

        public override string[] PatientNames
        {
            get
            {
                // Ten names kept exactly as written, including the different placement of the
                // space around the comma in some entries.
                return new[]
                           {
                               "ALVARADO ,ANITA",
                               "BALDWIN ,ALBERT",
                               "BROOKS ,NORA",
                               "FRANK ,DEBBIE",
                               "OLIVER ,CRYSTAL",
                               "OWENS ,TED",
                               "POWELL ,CLIFFORD",
                               "QUINN, VINCENT",
                               "TORRES, GAIL",
                               "TYLER, MORRIS"
                           };
            }
        }

        public override string MeasureMatId
        {
            get
            {
                // The identifier is returned as a string, not a number.
                return "2";
            }
        }
        #endregion        

        public override string[] NdcId
        {
            // Two NdcId values returned as plain strings, with no coding system or value set
            // attached, unlike the code arrays above.
            get { return new[] { "00430022014", "00378104901" }; }
        }
    }
}
