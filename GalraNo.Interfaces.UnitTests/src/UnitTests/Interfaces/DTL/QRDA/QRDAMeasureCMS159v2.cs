/*
 * Supplies a second measure's fixture data to QRDAMeasureTester and checks that its custom codes
 * show up in the document held in qrdaDom. Diagnoses pair ICD-9 and ICD-10 codes with SNOMED CT
 * problems under shared value set IDs, procedures are CPT-4, and medication and lab results are
 * null. AddCustomPatientData writes two procedure records and a person-info update through
 * DBHelpers, and RemoveCustomPatientData calls only ClearFtsMaster.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Every getter builds a fresh array per read, so repeated reads never share instances.
    /// </summary>
    public class QRDAMeasureCMS159v2 : QRDAMeasureTester
	{
      /// <summary>
      /// For each custom code and each of its value set IDs, asserts at least one matching coded
      /// element under a section entry; the first miss throws and stops the test.
      /// </summary>
      [Test]
      public void Should_Contain_Appropriate_Codes_CustomData()
      {
         // A null value skips every check; this class's CustomDataCodes returns two entries with
         // one value set ID each, so two XPath queries run.
         if (CustomDataCodes == null) { return; }
         foreach (var codeinfo in CustomDataCodes)
         {
            foreach (var valueSetId in codeinfo.ValueSetIds)
            {
               // For 44249-1 the predicate reads [@code='44249-1' and @codeSystem= the value of
               // CodingSystem.Loinc.Identifier and
               // @*[name()='sdtc:valueSet']='2.16.840.1.113883.3.67.1.101.11.723']; the sdtc
               // prefix is matched literally through name().
               Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codeinfo.Code, codeinfo.CodingSystem.Identifier, valueSetId)).Count, 1,
                   string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codeinfo.Code, codeinfo.CodingSystem.Identifier, valueSetId));
            }
         }
      }      
      /// <summary>
      /// Four ICD-9 and ICD-10 pairs; each pair shares one value set ID, and each of those four IDs
      /// also appears on exactly one SNOMED CT entry in ActivePatientProblems.
      /// </summary>
      public override CodingSystemCode[] ActivePatientDiagnoses { get {
         return new []{
            new CodingSystemCode{Code = "296.00",DisplayName = "Bipolar I disorder, single manic episode, unspecified", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.128"}},
            new CodingSystemCode{Code = "F30.10",DisplayName = "Manic episode without psychotic symptoms, unspecified", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.128"}},
            new CodingSystemCode{Code = "300.4",DisplayName = "Dysthymic disorder", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.254"}},
            new CodingSystemCode{Code = "F34.1",DisplayName = "Dysthymic disorder", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.254"}},
            new CodingSystemCode{Code = "296.20",DisplayName = "Major depressive affective disorder, single episode, unspecified", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.113883.3.67.1.101.3.2444"}},
            new CodingSystemCode{Code = "F32.0",DisplayName = "Major depressive disorder, single episode, mild", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.113883.3.67.1.101.3.2444"}},
            new CodingSystemCode{Code = "301.0",DisplayName = "Paranoid personality disorder", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.246"}},
            new CodingSystemCode{Code = "F21",DisplayName = "Schizotypal disorder", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.246"}}
         };
      }}
      public override CodingSystemCode[] ActivePatientProblems { get {
         return new []{
            new CodingSystemCode{Code = "10875004",DisplayName = "Severe mixed bipolar I disorder with psychotic features, mood-incongruent (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.128"}},
            new CodingSystemCode{Code = "19694002",DisplayName = "Late onset dysthymia (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.254"}},
            new CodingSystemCode{Code = "14183003",DisplayName = "Chronic major depressive disorder, single episode (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.113883.3.67.1.101.3.2444"}},
            new CodingSystemCode{Code = "13601005",DisplayName = "Paranoid personality disorder (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.1.246"}}
         };
      }}
      public override CodingSystemCode[] PatientMedication { get { return null;} }
      /// <summary>
      /// Three CPT-4 procedures with one value set ID each; 90791 carries a different value set ID
      /// here than it does in QRDAMeasureCMS149v2.
      /// </summary>
      public override CodingSystemCode[] PatientProcedures { get {
         return new []{
            new CodingSystemCode{Code = "99324",DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent with the patient and/or family or caregiver", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1014"}},
            new CodingSystemCode{Code = "99201",DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1001"}},
            new CodingSystemCode{Code = "90791",DisplayName = "Psychiatric diagnostic evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.113883.3.67.1.101.3.2445"}}
         };
      }}
      public override CodingSystemCode[] PatientLabResults { get { return null;} }
      /// <summary>
      /// Both entries are also passed as codes to AddProcToFtsMaster below: 103735009 with "SNOMED"
      /// and 44249-1 with "LOINC".
      /// </summary>
      public override CodingSystemCode[] CustomDataCodes
      {
         get
         {
            return new[]
            {
               new CodingSystemCode{Code = "103735009",DisplayName = "Palliative care (regime/therapy)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1024"}},
               new CodingSystemCode{Code = "44249-1",DisplayName = "PHQ-9 quick depression assessment panel-Reported.PHQ", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.67.1.101.11.723"}} 
            };
         }
      }
      /// <summary>
      /// Both procedure rows go under encounterId1 with the "0001" argument; the LOINC code is
      /// written through the same helper as the SNOMED one.
      /// </summary>
      public override void AddCustomPatientData()
      {
         DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "103735009", "SNOMED", null, null);
         DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "44249-1", "LOINC", null, null);
         // Passed true and an empty string for this patient; RemoveCustomPatientData below makes
         // no matching call.
         DBHelpers.UpdatePersonInfo(agentInfo, patientPersonId, true, "");
      }
      /// <summary>
      /// ClearFtsMaster gets only agentInfo and patientPersonId, with no code or encounter, and is
      /// the only call here.
      /// </summary>
      public override void RemoveCustomPatientData()
      {
         DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
      }
      /// <summary>
      /// Parsed from the literal on each read, giving an equal value every time.
      /// </summary>
      public override Guid MeasureId { get { return new Guid("40280381-3d61-56a7-013e-8698ab2e1e30"); } }
      /// <summary>
      /// Four names in the same surname, space, comma, given-name form.
      /// </summary>
      public override string[] PatientNames { get { return new string[] { "HARRINGTON ,SEAN", "LANE ,CLAYTON", "MASSEY ,JIM", "ORTIZ ,BEN" }; } }
      public override string MeasureMatId { get { return "159"; } }
   }
}
