/*
 * Supplies the fixture data for one QRDA measure test by overriding members of QRDAMeasureTester:
 * a measure Guid and MAT id, NDC and allergy ids, and coded diagnoses, problems, procedures,
 * medications and allergies, most of them tied to value set OIDs. AddCustomPatientData writes
 * extra rows through DBHelpers for one patient and encounter, and RemoveCustomPatientData deletes
 * them through matching helpers. Most codes written there are listed again in CustomDataCodes.
 * Should_Contain_Appropriate_Codes_CustomData checks that every code and value set pair in that
 * list appears in qrdaDom. The fields agentInfo, patientPersonId, encounterId1 and qrdaDom come
 * from the base class.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA {
  public class QRDAMeasureCMS140v2:QRDAMeasureTester {
    protected Guid patientProcedureId;

    /// <summary>
    /// Seeds four stores for patientPersonId on encounterId1, each call with the same "0001"
    /// argument. Every code inserted here except 10226009 also has a CustomDataCodes entry, so the
    /// custom-data test expects these rows to reach the agent's output; changing a code here means
    /// changing its CustomDataCodes entry too.
    /// </summary>
    public override void AddCustomPatientData() {
      // 265760000 also appears in PatientProcedures, with the same value set (OID ending 485) as
      // its CustomDataCodes entry.
      DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "265760000", "code_surgical_management");
      // 10226009 is listed in PatientProcedures (value set ending 1339) but has no CustomDataCodes
      // entry, so the custom-data test does not look for it.
      DBHelpers.AddProToHPIOncFollowupTable(agentInfo, patientPersonId, "0001", encounterId1, "10226009");
      // 428024001 is checked by its CustomDataCodes entry against the value set ending 1125.
      DBHelpers.AddClinicalTrialInfo(agentInfo, patientPersonId, "0001", encounterId1, "428024001", "txt_research_code_value");
      // Eighteen calls tie procedure 116783008 to one cancer-type code each, in the same order as
      // the first eighteen Cancer Type entries of CustomDataCodes. Only this first call passes a
      // final code, 433431000124101, instead of null; that code also gets its own call further
      // down.
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433371000124106", string.Empty, "433431000124101");
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369895002", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369897005", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369898000", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433391000124107", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433381000124109", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369900003", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "369901004", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433401000124109", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433441000124106", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433451000124108", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433421000124104", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433431000124101", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373159004", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373160009", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373161008", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "373157002", string.Empty, null);
      DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433411000124107", string.Empty, null);
    }

    /// <summary>
    /// Undoes AddCustomPatientData for the same four stores, in a different order; each helper gets
    /// only agentInfo and patientPersonId, not the encounter or any code.
    /// </summary>
    public override void RemoveCustomPatientData() {
      DBHelpers.RemoveProcFromCancerTable(agentInfo,patientPersonId);
      DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
      DBHelpers.RemoveProToHPIOncFollowupTable(agentInfo,patientPersonId);
      DBHelpers.RemoveClinicalTrialInfo(agentInfo,patientPersonId);
    }

    /// <summary>
    /// For every CustomDataCodes entry and each of its value set ids, builds an XPath that matches
    /// any element below a section entry carrying that code, the coding system's Identifier as
    /// codeSystem and that OID in sdtc:valueSet, and asserts at least one match. Example: 116783008
    /// with the value set ending 1098 needs an element with code 116783008 and sdtc:valueSet
    /// 2.16.840.1.113883.3.526.3.1098.
    /// </summary>
    [Test]
    public void Should_Contain_Appropriate_Codes_CustomData() {
      // A null list would make the test pass with no assertions; this class returns a list, so
      // here every entry is checked.
      if (CustomDataCodes == null) {
        return;
      }
      // The two entries with code 433431000124101 are identical, so that code and value set pair
      // is asserted twice.
      foreach (var customDataCode in CustomDataCodes) {
        foreach (var valueSetId in customDataCode.ValueSetIds) {
          // The attribute is matched through name()='sdtc:valueSet', so the XPath needs no
          // namespace prefix registered, but it depends on the output using exactly the sdtc
          // prefix.
          Assert.GreaterOrEqual(
            qrdaDom.GetNodes(string.Format(
              "/ClinicalDocument/component/structuredBody/component/section/entry"
              + "//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
              customDataCode.Code, customDataCode.CodingSystem.Identifier, valueSetId)).Count,
            1,
            string.Format(
              "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
              customDataCode.Code, customDataCode.CodingSystem.Identifier, valueSetId));
        }
      }
    }

    /// <summary>
    /// Identifies the measure to the base tester; a new Guid is parsed on every read, always with
    /// the same value.
    /// </summary>
    public override Guid MeasureId {
      get { return new Guid("40280381-3d61-56a7-013e-6abd73e15076"); }
    }

    /// <summary>
    /// Every getter in this class builds a fresh array per read, so a caller that changes a
    /// returned array does not alter later reads.
    /// </summary>
    public override string[] NdcId {
      get {
        return new[] {
          "00074334603",
          "00093078405"
        };
      }
    }

    /// <summary>
    /// One plain id string, kept apart from the coded entry in PatientAllergy.
    /// </summary>
    public override string[] AllergyIds {
      get {
        return new[] {
          "4826"
        };
      }
    }

    /// <summary>
    /// Each cancer diagnosis comes as an ICD-9 and ICD-10 pair sharing one value set: 174.0 and
    /// C50.011 use the OID ending 389, 197.0 and C78.00 the one ending 447.
    /// </summary>
    public override CodingSystemCode[] ActivePatientDiagnoses {
      get {
        return new[] {
          new CodingSystemCode {
            Code = "174.0",
            DisplayName = "Malignant neoplasm of nipple and areola of female breast",
            CodingSystem = CodingSystem.Icd9,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.389" }
          },
          new CodingSystemCode {
            Code = "C50.011",
            DisplayName = "Malignant neoplasm of nipple and areola, right female breast",
            CodingSystem = CodingSystem.Icd10,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.389" }
          },
          new CodingSystemCode {
            Code = "197.0",
            DisplayName = "Secondary malignant neoplasm of lung",
            CodingSystem = CodingSystem.Icd9,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.447" }
          },
          new CodingSystemCode {
            Code = "C78.00",
            DisplayName = "Secondary malignant neoplasm of unspecified lung",
            CodingSystem = CodingSystem.Icd10,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.447" }
          }
        };
      }
    }

    /// <summary>
    /// Value sets 389 and 447 reappear here on SNOMED CT problems 109886000 and 188462001, so each
    /// of those OIDs is reached by ICD-9, ICD-10 and SNOMED CT codes.
    /// </summary>
    public override CodingSystemCode[] ActivePatientProblems {
      get {
        return new[] {
          new CodingSystemCode {
            Code = "293790002",
            DisplayName = "Tamoxifen allergy (disorder)",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1317" }
          },
          new CodingSystemCode {
            Code = "109886000",
            DisplayName = "Overlapping malignant neoplasm of female breast (disorder)",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.389" }
          },
          new CodingSystemCode {
            Code = "416053008",
            DisplayName = "Estrogen receptor positive tumor (disorder)",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1303" }
          },
          new CodingSystemCode {
            Code = "292248002",
            DisplayName = "Tamoxifen adverse reaction (disorder)",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1318" }
          },
          new CodingSystemCode {
            Code = "188462001",
            DisplayName = "Secondary malignant neoplasm of brain and spinal cord (disorder)",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.447" }
          }
        };
      }
    }

    /// <summary>
    /// Pairs share value sets across coding systems: CPT-4 96401 and SNOMED CT 265760000 both use
    /// the OID ending 485, and 10226009 and 77435 both use the one ending 1339. 265760000 and
    /// 10226009 are also codes that AddCustomPatientData inserts.
    /// </summary>
    public override CodingSystemCode[] PatientProcedures {
      get {
        return new[] {
          new CodingSystemCode {
            Code = "99201",
            DisplayName = "Office or other outpatient visit for the evaluation",
            CodingSystem = CodingSystem.Cpt4,
            ValueSetIds = new[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
          },
          new CodingSystemCode {
            Code = "58720",
            DisplayName = "Salpingo-oophorectomy, complete or partial, unilateral or bilateral (separate procedure)",
            CodingSystem = CodingSystem.Cpt4,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.471" }
          },
          new CodingSystemCode {
            Code = "96401",
            DisplayName = "Chemotherapy administration, subcutaneous or intramuscular",
            CodingSystem = CodingSystem.Cpt4,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.485" }
          },
          new CodingSystemCode {
            Code = "265760000",
            DisplayName = "Intravenous chemotherapy (procedure)",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.485" }
          },
          new CodingSystemCode {
            Code = "10226009",
            DisplayName = "Disposal of radioactive source (procedure)",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1339" }
          },
          new CodingSystemCode {
            Code = "77435",
            DisplayName = "Stereotactic radiation treatment management of cranial lesion(s)",
            CodingSystem = CodingSystem.Cpt4,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1339" }
          }
        };
      }
    }

    /// <summary>
    /// Unlike the other coded lists, these two RxNorm entries set no ValueSetIds.
    /// </summary>
    public override CodingSystemCode[] PatientMedication {
      get {
        return new[] {
          new CodingSystemCode {
            Code = "1115467",
            CodingSystem = CodingSystem.RxNorm,
            DisplayName = "1.5 ML Leuprolide Acetate 30 MG/ML Prefilled Syringe"
          },
          new CodingSystemCode {
            Code = "198240",
            CodingSystem = CodingSystem.RxNorm,
            DisplayName = "Tamoxifen 10 MG Oral Tablet"
          }
        };
      }
    }

    /// <summary>
    /// A single RxNorm allergy code with its own value set, ending 1487.
    /// </summary>
    public override CodingSystemCode[] PatientAllergy {
      get {
        return new[] {
          new CodingSystemCode {
            Code = "10324",
            DisplayName = "Tamoxifen",
            CodingSystem = CodingSystem.RxNorm,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1487" }
          }
        };
      }
    }

    /// <summary>
    /// No lab result codes are given for this measure; the getter yields null rather than an empty
    /// array.
    /// </summary>
    public override CodingSystemCode[] PatientLabResults {
      get {
        return null;
      }
    }

    /// <summary>
    /// Codes inserted by AddCustomPatientData and looked for by
    /// Should_Contain_Appropriate_Codes_CustomData. DisplayName is empty on each, and that test
    /// compares only code, code system identifier and value set, never DisplayName.
    /// </summary>
    public override CodingSystemCode[] CustomDataCodes {
      get {
        return new[] {
          //procedures
          new CodingSystemCode {
            Code = "116783008",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1098" }
          },
          new CodingSystemCode {
            Code = "265760000",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.485" }
          },
          new CodingSystemCode {
            Code = "428024001",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1125" }
          },
          
          //Cancer Type
          new CodingSystemCode {
            Code = "433371000124106",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1304" }
          },
          new CodingSystemCode {
            Code = "369895002",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1305" }
          },
          new CodingSystemCode {
            Code = "369897005",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1164" }
          },
          new CodingSystemCode {
            Code = "369898000",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1270" }
          },
          new CodingSystemCode {
            Code = "433391000124107",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1306" }
          },
          new CodingSystemCode {
            Code = "433381000124109",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1197" }
          },
          new CodingSystemCode {
            Code = "369900003",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1307" }
          },
          new CodingSystemCode {
            Code = "369901004",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1308" }
          },
          new CodingSystemCode {
            Code = "433401000124109",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1309" }
          },
          new CodingSystemCode {
            Code = "433441000124106",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1310" }
          },
          new CodingSystemCode {
            Code = "433451000124108",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1329" }
          },
          new CodingSystemCode {
            Code = "433421000124104",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1313" }
          },
          new CodingSystemCode {
            Code = "433431000124101",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1314" }
          },
          new CodingSystemCode {
            Code = "373159004",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1311" }
          },
          new CodingSystemCode {
            Code = "373160009",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1330" }
          },
          new CodingSystemCode {
            Code = "373161008",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1331" }
          },
          new CodingSystemCode {
            Code = "373157002",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1312" }
          },
          new CodingSystemCode {
            Code = "433411000124107",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1302" }
          },
          new CodingSystemCode {
            Code = "433431000124101",
            DisplayName = "",
            CodingSystem = CodingSystem.SnomedCt,
            ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1314" }
          }
        };
      }
    }

    /// <summary>
    /// Each name is written as an upper-case surname, a space, a comma, then the given name.
    /// </summary>
    public override string[] PatientNames {
      get {
        return new[] {
          "SAMPLE ,ALICE",
          "EXAMPLE ,BETTY",
          "PLACEHOLDER ,CLARA",
          "DEMO ,DIANA"
        };
      }
    }

    /// <summary>
    /// The MAT id as a string, separate from the MeasureId Guid.
    /// </summary>
    public override string MeasureMatId {
      get {
        return "140";
      }
    }
  }
}
