/*
 * Sets up one QRDA measure case whose code tables cover diagnoses, problems, a procedure,
 * medications and allergies, plus NDC and allergy id lists. AddCustomPatientData writes a
 * clinical-trial record, an ECOG record and thirteen cancer-table rows for encounterId1.
 * RemoveCustomPatientData removes all three kinds of data using only the agent info and patient
 * id. CustomDataCodes lists every code that AddCustomPatientData writes except the ECOG value, so
 * the test checks the clinical-trial code and each cancer-table code in qrdaDom. PatientLabResults
 * returns null instead of a table.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    using System;

    using NUnit.Framework;

    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.UnitTest;

    public class QRDAMeasureCMS141v2 : QRDAMeasureTester
    {
        protected Guid patientProcedureId;

        /// <summary>
        /// Asserts that each CustomDataCodes code appears with its value-set id somewhere under a
        /// section entry. With fifteen entries of one value-set id each, the test makes fifteen
        /// searches.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null table ends the test without any assertion, and NUnit then reports it as
            // passed.
            if (this.CustomDataCodes == null)
            {
                return;
            }

            // The inner loop reads ValueSetIds directly, so an entry with no value-set array would
            // throw here.
            foreach (var codingSystemCode in this.CustomDataCodes)
            {
                foreach (var valueSetId in codingSystemCode.ValueSetIds)
                {
                    // The double-slash step in the path selects any descendant under an entry, so
                    // the match holds however deeply the coded element is nested. Code, code
                    // system and sdtc:valueSet must all sit on the same element.
                    var childCount =
                        qrdaDom.GetNodes(
                            string.Format(
                                "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                codingSystemCode.Code,
                                codingSystemCode.CodingSystem.Identifier,
                                valueSetId)).Count;

                    // A code that is written several times, such as 116783008, still needs only
                    // one matching element to pass.
                    Assert.GreaterOrEqual(
                        childCount,
                        1,
                        string.Format(
                            "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                            codingSystemCode.Code,
                            codingSystemCode.CodingSystem.Identifier,
                            valueSetId));
                }
            }
        }

        /// <summary>
        /// Parsed from a fixed literal each time the property is read; the result is equal on every
        /// read.
        /// </summary>
        public override Guid MeasureId
        {
            get
            {
                return new Guid("40280381-3d61-56a7-013e-6b81e6e455a5");
            }
        }

        /// <summary>
        /// Five NDC strings returned as given, with no format check in this code.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                return new[] { "00004110150", "00187395364", "68152010100", "00024059010", "00004110020y" };
            }
        }

        /// <summary>
        /// Three plain string ids, kept separate from the RxNorm codes in PatientAllergy.
        /// </summary>
        public override string[] AllergyIds
        {
            get
            {
                return new[] { "7533", "1051", "7166" };
            }
        }

        /// <summary>
        /// Pairs ICD-9 and ICD-10 codes under shared value-set ids: 153.0 and C18.0 share one id,
        /// and 197.5 and C78.5 share another.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "153.0", DisplayName = "Malignant neoplasm of hepatic flexure", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.391" } },
                    new CodingSystemCode { Code = "C18.0", DisplayName = "Malignant neoplasm of cecum", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.391" } },
                    new CodingSystemCode { Code = "197.5", DisplayName = "Secondary malignant neoplasm of large intestine and rectum", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.490" } },
                    new CodingSystemCode { Code = "C78.5", DisplayName = "Secondary malignant neoplasm of large intestine and rectum", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.490" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// Four SNOMED CT problems. Two of them reuse the value-set ids of the diagnoses above, and
        /// two carry ids found only here.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "293739003", DisplayName = "Antineoplastic allergy (disorder))", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1280" } },
                    new CodingSystemCode { Code = "109838007", DisplayName = "Overlapping malignant neoplasm of colon (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.391" } },
                    new CodingSystemCode { Code = "292196008", DisplayName = "Antineoplastic adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1287" } },
                    new CodingSystemCode { Code = "94179005", DisplayName = "Secondary malignant neoplasm of ascending colon (disorder))", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.490" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// A single CPT-4 procedure with one value-set id.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "99201", DisplayName = "Office or other outpatient visit for the evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// Four RxNorm medications. None of them sets ValueSetIds, unlike the other tables here, so
        /// a loop like the one in the custom-data test must not be run over this list.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "200328", CodingSystem = CodingSystem.RxNorm, DisplayName = "capecitabine 500 MG Oral Tablet" },
                    new CodingSystemCode { Code = "1113384", CodingSystem = CodingSystem.RxNorm, DisplayName = "levoleucovorin 10 MG/ML Injectable Solution" },
                    new CodingSystemCode { Code = "351248", CodingSystem = CodingSystem.RxNorm, DisplayName = "oxaliplatin 5 MG/ML Injectable Solution" },
                    new CodingSystemCode { Code = "200327", CodingSystem = CodingSystem.RxNorm, DisplayName = "oxaliplatin 5 MG/ML Injectable Solution" },
                }.ToArray();
            }
        }

        /// <summary>
        /// Three RxNorm codes, each tagged with its own value-set id.
        /// </summary>
        public override CodingSystemCode[] PatientAllergy
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "194000", DisplayName = "capecitabine", CodingSystem = CodingSystem.RxNorm, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1485"} },
                    new CodingSystemCode { Code = "225852", DisplayName = "Leucovorin Calcium", CodingSystem = CodingSystem.RxNorm, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1490"} },
                    new CodingSystemCode { Code = "32592", DisplayName = "oxaliplatin", CodingSystem = CodingSystem.RxNorm, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1495"} },
                }.ToArray();
            }
        }

        /// <summary>
        /// Returns null rather than an empty array, so any reader of this property has to check for
        /// null.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return null;
            }
        }

        /// <summary>
        /// The first entry, 116783008, is the code that AddCustomPatientData writes with every
        /// cancer-table row. The next thirteen are the second codes of those rows, and the last
        /// matches the clinical-trial call. DisplayName is not read by the test.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new System.Collections.Generic.List<CodingSystemCode>
                {
                    new CodingSystemCode { Code = "116783008", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1098" } },
                    new CodingSystemCode { Code = "433461000124105", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1292" } },
                    new CodingSystemCode { Code = "433471000124103", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1293" } },
                    new CodingSystemCode { Code = "433481000124100", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1294" } },
                    new CodingSystemCode { Code = "433491000124102", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1295" } },
                    new CodingSystemCode { Code = "433501000124105", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1296" } },
                    new CodingSystemCode { Code = "433511000124108", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1297" } },
                    new CodingSystemCode { Code = "433521000124100", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1327" } },
                    new CodingSystemCode { Code = "433531000124102", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1328" } },
                    new CodingSystemCode { Code = "433541000124107", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1298" } },
                    new CodingSystemCode { Code = "433551000124109", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1299" } },
                    new CodingSystemCode { Code = "433561000124106", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1300" } },
                    new CodingSystemCode { Code = "433571000124104", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1301" } },
                    new CodingSystemCode { Code = "433581000124101", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1337" } },
                    new CodingSystemCode { Code = "428024001", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1125" } },
                }.ToArray();
            }
        }

        /// <summary>
        /// Writes every row that the custom-data test looks for, all against the same patient,
        /// "0001" and encounterId1.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Code 428024001 is the last CustomDataCodes entry; the final string argument is
            // passed as given.
            DBHelpers.AddClinicalTrialInfo(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "428024001", "txt_research_code_value");
            // 422894000 does not appear in CustomDataCodes, so the custom-data test does not check
            // for it.
            DBHelpers.AddECOGInfo(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "422894000");

            // Each of these thirteen calls pairs 116783008 with a different second code. Adding a
            // row here without adding its second code to CustomDataCodes leaves that row
            // unchecked, and removing one makes the test look for a missing code.
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433461000124105");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433471000124103");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433481000124100");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433491000124102");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433501000124105");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433511000124108");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433521000124100");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433531000124102");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433541000124107");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433551000124109");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433561000124106");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433571000124104");
            DBHelpers.AddProcToCancerTypeTable(this.agentInfo, this.patientPersonId, "0001", this.encounterId1, "116783008", "433581000124101");
        }

        /// <summary>
        /// Each removal is keyed only by agent info and patient id, so it does not depend on the
        /// codes written by AddCustomPatientData.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.RemoveProcFromCancerTable(this.agentInfo, this.patientPersonId);
            DBHelpers.RemoveClinicalTrialInfo(this.agentInfo, this.patientPersonId);
            DBHelpers.RemoveECOGInfo(this.agentInfo, this.patientPersonId);
        }

        /// <summary>
        /// Each name is two words joined by a space and a comma, in upper case; the values are
        /// compared as written.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "ROY ,ARTHUR",
                    "SCHMIDT ,ROBERT",
                    "STEWART ,JAMES",
                    "WOLFE ,JULIO"
                };
            }
        }

        /// <summary>
        /// A plain string, set apart from the Guid in MeasureId.
        /// </summary>
        public override string MeasureMatId
        {
            get
            {
                return "141";
            }
        }
    }
}
