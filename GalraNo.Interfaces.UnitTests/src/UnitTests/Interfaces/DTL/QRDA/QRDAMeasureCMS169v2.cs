/*
 * Supplies test data for a further measure, including a medication and an NDC id, and checks the
 * QRDA output for three custom codes. AddCustomPatientData stores three SNOMED CT codes through
 * three different helpers (an order, FtsMaster and HistoriesMaster) for the inherited patient and
 * first encounter. CustomDataCodes lists the same three codes in the same order, with their value
 * set ids. The test asserts that each code appears in the document with its value set id.
 * RemoveCustomPatientData clears the FtsMaster and HistoriesMaster data by patient.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;

    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.UnitTest;

    using NUnit.Framework;

    /// <summary>
    /// The only class in this group that overrides NdcId and PatientMedication.
    /// </summary>
    public class QRDAMeasureCMS169v2 : QRDAMeasureTester
    {
        /// <summary>
        /// Each helper call writes one CustomDataCodes entry, in that array's order: 105355005
        /// first, then 428201000124103, then 11075005. A code changed here must also change there,
        /// or the codes the test expects will differ from the codes stored.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Procedure
            DBHelpers.AddProcDataToOrder(agentInfo, patientPersonId, "0001", this.encounterId1, "105355005");
            // The only one of the three calls that names the coding system ('SNOMED') as an
            // argument. It passes null for its last two arguments.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", this.encounterId1, "428201000124103", "SNOMED", null, null);
            // Stores the third custom code. It passes no coding-system string, only the code and
            // the 'code_surgical_management' argument.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", this.encounterId1, "11075005", "code_surgical_management");
        }

        /// <summary>
        /// Both calls take only agentInfo and the patient id, not the encounter or the codes.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// The same check as the custom-data tests in QRDAMeasureCMS167v2 and QRDAMeasureCMS177v2,
        /// under a different method name. Three codes with one value set id each give three
        /// assertions, in the order 105355005, 428201000124103, 11075005.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_For_Measure_Codes()
        {
            // Custom Data Elements
            if (CustomDataCodes == null)
            {
                // This class's CustomDataCodes never returns null, so here the guard matters only
                // to a subclass that overrides it to return null.
                return;
            }

            foreach (var customDataCodes in CustomDataCodes)
            {
                foreach (var valueSetId in customDataCodes.ValueSetIds)
                {
                    var index =
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                customDataCodes.Code,
                                customDataCodes.CodingSystem.Identifier,
                                 valueSetId));

                    // The message names the code, system identifier and value set id, so a failure
                    // report shows which of the three triples was absent.
                    Assert.GreaterOrEqual(
                        index.Count,
                        1,
                        string.Format(
                            "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                            customDataCodes.Code,
                            customDataCodes.CodingSystem.Identifier,
                            valueSetId));
                }
            }
        }

        // Medication ID
        public override string[] NdcId { get { return new[] { "00378104901" }; } }

        /// <summary>
        /// Despite the member's name, these eleven entries mix two ICD-9/ICD-10 diagnosis pairs
        /// with ICD-9 and ICD-10 procedure codes. The CodingSystem on each entry, not the member it
        /// sits in, marks its system. The id ending in 1.973 has three members: one ICD-9 code and
        /// two ICD-10 codes.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    // A bipolar pair, ICD-9 then ICD-10, under one value set id
                                    // that the first SNOMED CT problem also uses.
                                    Code = "296.00",
                                    DisplayName = "Bipolar I disorder, single manic episode, unspecified",
                                    CodingSystem = CodingSystem.Icd9,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1504" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "F30.10",
                                    DisplayName = "Manic episode without psychotic symptoms, unspecified",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1504" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "F32.0",
                                    DisplayName = "Major depressive disorder, single episode, mild",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1505" }
                                },
                            new CodingSystemCode
                            {
                                Code = "296.20",
                                DisplayName = "Major depressive affective disorder, single episode, unspecified",
                                CodingSystem = CodingSystem.Icd9,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.1505" }
                            },
                            new CodingSystemCode
                            {
                                Code = "94.26",
                                DisplayName = "Subconvulsive electroshock therapy",
                                CodingSystem = CodingSystem.Icd9ProcedureCode,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.1533" }
                            },
                            new CodingSystemCode
                            {
                                Code = "89.01",
                                DisplayName = "Interview and evaluation, described as brief",
                                CodingSystem = CodingSystem.Icd9ProcedureCode,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.464.1.49" }
                            },
                            new CodingSystemCode
                            {
                                Code = "94.31",
                                DisplayName = "Psychoanalysis",
                                CodingSystem = CodingSystem.Icd9ProcedureCode,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.973" }
                            },
                            new CodingSystemCode
                            {
                                Code = "GZB4ZZZ",
                                DisplayName = "Other Electroconvulsive Therapy",
                                CodingSystem = CodingSystem.Icd10ProcedureCode,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.1533" }
                            },
                             new CodingSystemCode
                            {
                                Code = "GZ52ZZZ",
                                DisplayName = "Individual Psychotherapy, Cognitive",
                                CodingSystem = CodingSystem.Icd10ProcedureCode,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.464.1.49" }
                            },
                              new CodingSystemCode
                            {
                                Code = "GZ56ZZZ",
                                DisplayName = "Individual Psychotherapy, Supportive",
                                CodingSystem = CodingSystem.Icd10ProcedureCode,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.973" }
                            },
                            new CodingSystemCode
                            {
                                Code = "GZ58ZZZ",
                                DisplayName = "Individual Psychotherapy, Cognitive-Behavioral",
                                CodingSystem = CodingSystem.Icd10ProcedureCode,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.973" }
                            }
                        };
            }
        }

        /// <summary>
        /// Two SNOMED CT problems, one for each diagnosis value set in ActivePatientDiagnoses. The
        /// trailing comma is legal in C#.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    Code = "10875004",
                                    DisplayName = "Severe mixed bipolar I disorder with psychotic features, mood-incongruent (disorder)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1504" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "319768000",
                                    DisplayName = "Recurrent major depressive disorder with melancholic features (disorder)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1505" }
                                },            
                        };
            }
        }

        /// <summary>
        /// Five codes in two systems: four CPT-4 codes and one HCPCS code (H0001), which shares its
        /// value set id with CPT 99408 and the custom code 105355005. The id on 90870 is also
        /// shared by 94.26, GZB4ZZZ and the custom code 11075005.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    Code = "99408",
                                    DisplayName = "Alcohol and/or substance (other than tobacco) abuse structured screening (eg, AUDIT, DAST), and brief intervention (SBI) services; 15 to 30 minutes",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1604" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "H0001",
                                    DisplayName = "ALCOHOL AND/OR DRUG ASSESSMENT",
                                    CodingSystem = CodingSystem.Hcpcs,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1604" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "90870",
                                    DisplayName = "Electroconvulsive therapy (includes necessary monitoring)",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1533" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "90804",
                                    DisplayName = "Individual psychotherapy, insight oriented, behavior modifying and/or supportive, in an office or outpatient facility, approximately 20 to 30 minutes face-to-face with the patient;",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1.49" }
                                },
                             new CodingSystemCode
                            {
                                Code = "90791",
                                DisplayName = "Psychiatric diagnostic evaluation",
                                CodingSystem = CodingSystem.Cpt4,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.1257.1.973" }
                            }
                        };
            }
        }

        /// <summary>
        /// An RxNorm entry. Nothing in this class ties this code to the NdcId value.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                            {
                                Code = "1000048",
                                DisplayName = "Doxepin Hydrochloride 10 MG Oral Capsule",
                                CodingSystem = CodingSystem.RxNorm,
                                ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.972" }
                            }
                    };
            }
        }

        /// <summary>
        /// Codes and order mirror AddCustomPatientData. The value set id of 428201000124103 appears
        /// in no other array of this class, while the other two ids are shared with
        /// PatientProcedures.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                            {
                                // Stored through AddProcDataToOrder, the only custom code here
                                // written that way.
                                Code = "105355005",
                                DisplayName = "Volatile drug screen (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1604" }
                            },
                        new CodingSystemCode
                            {
                                Code = "428201000124103",
                                DisplayName = "Counseling for depression (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1616" }
                            },
                        new CodingSystemCode
                            {
                                Code = "11075005",
                                DisplayName = "Subconvulsive electroshock therapy (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new [] { "2.16.840.1.113883.3.1257.1.1533" }
                            }
                    };
            }
        }

        /// <summary>
        /// A constant Guid, distinct from the values in the sibling classes.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-658bc7a23c9c");
            }
        }

        /// <summary>
        /// Four entries in the same ' ,' shape as the other classes.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                    {
                        "Garnetson ,Silas",
                        "Hollin ,Neve",
                        "Ivesley ,Kip",
                        "Jarrow ,Cyril"
                    };
            }
        }

        /// <summary>
        /// '169', the same digits as in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "169"; }
        }
    }
}
