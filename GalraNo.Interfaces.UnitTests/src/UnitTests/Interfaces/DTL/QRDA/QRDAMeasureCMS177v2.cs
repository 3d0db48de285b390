/*
 * Supplies test data for one more measure and checks the QRDA output for two custom SNOMED CT
 * codes. AddCustomPatientData records a telephone-call procedure through FtsMaster and a
 * suicide-risk order through InsertOrder, both for the inherited patient and first encounter.
 * These are the same two codes CustomDataCodes lists, in the same order. The test asserts that
 * each code appears in the document with its value set id, and RemoveCustomPatientData clears the
 * patient's FtsMaster data.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;

    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.UnitTest;

    using NUnit.Framework;

    public class QRDAMeasureCMS177v2 : QRDAMeasureTester
    {
        /// <summary>
        /// The same body as the QRDAMeasureCMS167v2 test of the same name. Two codes with one value
        /// set id each give two assertions: first 11797002, then 225337009.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Custom Data Elements
            if (CustomDataCodes == null)
            {
                // A subclass returning null from CustomDataCodes would end the test here with no
                // assertion, which NUnit reports as a pass.
                return;
            }

            foreach (var customDataCodes in CustomDataCodes)
            {
                foreach (var valueSetId in customDataCodes.ValueSetIds)
                {
                    // The placeholders are filled as code, coding system Identifier and value set
                    // id. The failure message below uses the same order, so the two must change
                    // together.
                    var index =
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                customDataCodes.Code,
                                customDataCodes.CodingSystem.Identifier,
                                 valueSetId));

                    // Any count of one or more passes. A count of zero fails the test and skips
                    // the remaining pairs.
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

        /// <summary>
        /// One ICD-9/ICD-10 pair sharing the value set id that the single SNOMED CT problem also
        /// carries, so all three condition entries belong to one value set.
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
                                    Code = "296.20",
                                    DisplayName = "Major depressive affective disorder, single episode, unspecified",
                                    CodingSystem = CodingSystem.Icd9,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1491" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "F32.0",
                                    DisplayName = "Major depressive disorder, single episode, mild",
                                    CodingSystem = CodingSystem.Icd10,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1491" }
                                }
                        };
            }
        }

        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    Code = "18818009",
                                    DisplayName = "Moderate recurrent major depression (disorder)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1491" }
                                } 
                        };
            }
        }

        /// <summary>
        /// Each code equals one inserted by AddCustomPatientData. Each has its own value set id,
        /// and neither id appears in the other arrays of this class.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return
                    new[]
                        {
                            new CodingSystemCode
                                {
                                    Code = "11797002",
                                    DisplayName = "Telephone call by physician to patient or for consultation (procedure)",
                                    CodingSystem = CodingSystem.SnomedCt,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1012" }
                                },
                            new CodingSystemCode
                            {
                                Code = "225337009",
                                DisplayName = "Suicide risk assessment (procedure)",
                                CodingSystem = CodingSystem.SnomedCt,
                                ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1484" }
                            }
                        };
            }
        }

        /// <summary>
        /// Seven CPT-4 codes, each with a distinct value set id. 99201 and 99241 carry the same ids
        /// as in QRDAMeasureCMS167v2, while 90791 carries a different id than in
        /// QRDAMeasureCMS169v2, so the same code can carry different ids in different classes.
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
                                    Code = "90853",
                                    DisplayName = "Group Psychotherapy",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1187" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "99201",
                                    DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "99241",
                                    DisplayName = "Office consultation for a new or established patient",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.464.1003.101.12.1008" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "90791",
                                    DisplayName = "Psychiatric diagnostic evaluation",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1492" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "90846",
                                    DisplayName = "Family psychotherapy (without the patient present)",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1018" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "90832",
                                    DisplayName = "Psychotherapy, 30 minutes with patient and/or family member",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1496" }
                                },
                            new CodingSystemCode
                                {
                                    Code = "90845",
                                    DisplayName = "Psychoanalysis",
                                    CodingSystem = CodingSystem.Cpt4,
                                    ValueSetIds = new [] { "2.16.840.1.113883.3.526.3.1141" }
                                }
                        };
            }
        }

        /// <summary>
        /// Null, as in QRDAMeasureCMS167v2, so callers must check for null before iterating.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get { return null; }
        }

        /// <summary>
        /// Both rows use the inherited patientPersonId and encounterId1.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Stores 11797002 through the FtsMaster helper, with an explicit 'SNOMED' system
            // string.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", this.encounterId1, "11797002", "SNOMED", null, null);
            // Stores 225337009 as an order, passing display text and two further strings ahead of
            // the code and system. The display text equals the DisplayName given for this code in
            // CustomDataCodes.
            DBHelpers.InsertOrder(
                agentInfo,
                patientPersonId,
                this.encounterId1,
                "Suicide risk assessment (procedure)",
                "MPROT",
                "suiciderisk",
                "225337009",
                "SNOMED",
                null,
                null);
        }

        /// <summary>
        /// Keyed on agentInfo and the patient id alone.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// A constant Guid, distinct from those of the other three classes.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-5d9034cf7065");
            }
        }

        /// <summary>
        /// Six entries in the shared ' ,' shape.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                    {
                        "OAKHURST ,TAMSIN",
                        "PRENTIS ,EMRYS",
                        "QUILLAN ,LAZLO",
                        "ROWANSEY ,LIORA",
                        "STRANDE ,KESTA",
                        "TOVELL ,JARETH"
                    };
            }
        }

        /// <summary>
        /// '177', matching the number in the class name.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "177"; }
        }
    }
}
