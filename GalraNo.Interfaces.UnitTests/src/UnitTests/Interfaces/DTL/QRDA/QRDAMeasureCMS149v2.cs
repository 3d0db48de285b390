/*
 * Supplies one quality measure's fixture data to the shared QRDAMeasureTester base and adds one
 * NUnit test that checks custom codes in the document held in qrdaDom. The overriding properties
 * return coded diagnoses, problems, procedures and custom codes, each tagged with one or more
 * value set IDs, and return null for medication and lab results. AddCustomPatientData writes
 * orders, procedure records and two AddCQMExclusion rows through DBHelpers, using the shared
 * agentInfo, patientPersonId and encounterId1 fields. RemoveCustomPatientData clears procedure and
 * exclusion rows for the same patient, and the test reads CustomDataCodes and looks up each code,
 * coding system and value set triple.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
	/// <summary>
	/// Every property getter below builds a new array on each read, so a caller that changes a
	/// returned array or its elements does not affect later reads, and the test's null check and
	/// its loop each get their own copy.
	/// </summary>
	public class QRDAMeasureCMS149v2 : QRDAMeasureTester
	{
      /// <summary>
      /// Passes only if, for every code in CustomDataCodes and every value set ID on it, at least
      /// one element under a section entry carries that code, the coding system's Identifier and
      /// that value set ID; NUnit asserts throw, so the first missing triple stops the test with a
      /// message naming it.
      /// </summary>
      [Test]
      public void Should_Contain_Appropriate_Codes_CustomData()
      {
         // A null CustomDataCodes ends the test with no assertions, which NUnit reports as a pass;
         // the override in this class always returns a seven-entry array, so here the loop always
         // runs.
         if (CustomDataCodes == null) { return; }
         foreach (var codeinfo in CustomDataCodes)
         {
            // An entry whose ValueSetIds is empty adds no check, and a null ValueSetIds makes
            // foreach throw NullReferenceException, which NUnit reports as an error rather than an
            // assertion failure.
            foreach (var valueSetId in codeinfo.ValueSetIds)
            {
               // The // step lets the coded element sit at any depth below an entry, and
               // name()='sdtc:valueSet' compares the attribute's qualified name as written, so it
               // needs no namespace manager but matches only when the document uses the prefix
               // sdtc. For 4719001 the predicate reads [@code='4719001' and @codeSystem= the value
               // of CodingSystem.SnomedCt.Identifier and
               // @*[name()='sdtc:valueSet']='2.16.840.1.113883.3.526.3.1332'], and any count of 1
               // or more passes, so repeats in the document are fine.
               Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codeinfo.Code, codeinfo.CodingSystem.Identifier, valueSetId)).Count, 1,
                   string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codeinfo.Code, codeinfo.CodingSystem.Identifier, valueSetId));
            }
         }
      }      
      /// <summary>
      /// The ICD-9 and ICD-10 codes share one value set ID, and the first problem code below uses
      /// that same ID, so it is tied to codes in three coding systems.
      /// </summary>
      public override CodingSystemCode[] ActivePatientDiagnoses { get {
         return new []{
            new CodingSystemCode{Code = "094.1",DisplayName = "General paresis", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1005"}},
            new CodingSystemCode{Code = "A52.17",DisplayName = "General paresis", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1005"}}
         };
      }}
      /// <summary>
      /// Each SNOMED CT problem carries a single value set ID, and the two IDs differ.
      /// </summary>
      public override CodingSystemCode[] ActivePatientProblems { get {
         return new []{
            new CodingSystemCode{Code = "371024007",DisplayName = "Senile dementia with delusion (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1005"}},
            new CodingSystemCode{Code = "428351000124105", DisplayName = "Severe dementia (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1025"}}
         };
      }}
      /// <summary>
      /// Returns null, not an empty array; this class never reads the value itself, so how null is
      /// handled rests with the caller.
      /// </summary>
      public override CodingSystemCode[] PatientMedication { get { return null;} }
      /// <summary>
      /// All ten entries use CodingSystem.Cpt4 and carry one value set ID each; DisplayName holds
      /// the full descriptor text and plays no part in the test's XPath, which matches on code,
      /// coding system and value set only.
      /// </summary>
      public override CodingSystemCode[] PatientProcedures { get {
         return new []{
            new CodingSystemCode{Code = "99201",DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1001"}},
            new CodingSystemCode{Code = "96116",DisplayName = "Neurobehavioral status exam (clinical assessment of thinking, reasoning and judgment, eg, acquired knowledge, attention, language, memory, planning and problem solving, and visual spatial abilities), per hour of the psychologist's or physician's time, both face-to-face time with the patient and time interpreting test results and preparing the report", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1023"}},
            new CodingSystemCode{Code = "99324",DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent with the patient and/or family or caregiver", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1014"}},
            new CodingSystemCode{Code = "99324",DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent with the patient and/or family or caregiver", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1014"}},
            new CodingSystemCode{Code = "99341",DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1016"}},
            new CodingSystemCode{Code = "99304",DisplayName = "Initial nursing facility care, per day, for the evaluation and management of a patient, which requires these 3 key components: A detailed or comprehensive history; A detailed or comprehensive examination; and Medical decision making that is straightforward or of low complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the problem(s) requiring admission are of low severity. Typically, 25 minutes are spent at the bedside and on the patient's facility floor or unit.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1012"}},
            new CodingSystemCode{Code = "97003",DisplayName = "Occupational therapy evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1011"}},
            new CodingSystemCode{Code = "99241",DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 15 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.101.12.1008"}},
            new CodingSystemCode{Code = "90791",DisplayName = "Psychiatric diagnostic evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1492"}},
            new CodingSystemCode{Code = "90832",DisplayName = "Psychotherapy, 30 minutes with patient and/or family member", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1496"}}
         };
      }}
      public override CodingSystemCode[] PatientLabResults { get { return null;} }
      /// <summary>
      /// The test above checks each entry here; the codes 4719001, 72173-8, 103735009 and 12843005
      /// are also passed to DBHelpers in AddCustomPatientData with the matching "SNOMED" or "LOINC"
      /// string.
      /// </summary>
      public override CodingSystemCode[] CustomDataCodes
      {
         get
         {
            return new[]
            {
               new CodingSystemCode{Code = "12843005",DisplayName = "Subsequent hospital visit by physician (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1012"}},
               new CodingSystemCode{Code = "103735009",DisplayName = "Palliative care (regime/therapy)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1024"}},
               new CodingSystemCode{Code = "385763009",DisplayName = "Hospice care (regime/therapy)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1024"}},
               new CodingSystemCode{Code = "4719001",DisplayName = "Psychologic cognitive testing and assessment (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1332"}},
               new CodingSystemCode{Code = "72173-8",DisplayName = "Total score BOMC", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1006"}},
               new CodingSystemCode{Code = "71722-3",DisplayName = "Total score AD8", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1006"}},
               new CodingSystemCode{Code = "407563006",DisplayName = "Treatment not tolerated.", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1007"}}
            };
         }
      }
      /// <summary>
      /// Every call targets patientPersonId and encounterId1, so the rows belong to the single
      /// patient and encounter held by the base fixture.
      /// </summary>
      public override void AddCustomPatientData()
      {
         // The display text passed to each InsertOrder call equals the DisplayName of the matching
         // CustomDataCodes entry, and both orders use "MPROT" and null for the last two arguments.
         DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Psychologic cognitive testing and assessment (procedure)", "MPROT", "intervention", "4719001", "SNOMED", null, null);
         DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Total score BOMC", "MPROT", "RiskAssessment", "72173-8", "LOINC", null, null);
         // AddProcToFtsMaster takes only a code and its system name, with no display text; both
         // calls use the same "0001" argument.
         DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "103735009", "SNOMED", null, null);
         DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "12843005", "SNOMED", null, null);
         // The two AddCQMExclusion calls differ only in the fifth argument, 18 and 19;
         // RemoveCQMExclusion below is passed only agentInfo and patientPersonId, with neither
         // number.
         DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 18, 1);
         DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 19, 1);
      }
      /// <summary>
      /// The procedure records and exclusion rows are cleared here; the orders go with the patient.
      /// </summary>
      public override void RemoveCustomPatientData()
      {
         // Both removal helpers take no encounter, code or number, so the rows they act on are
         // picked out by agentInfo and patientPersonId alone.
         DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
         DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
      }
      /// <summary>
      /// Parsed from the literal on each read, so every read yields an equal Guid value.
      /// </summary>
      public override Guid MeasureId { get { return new Guid("40280381-3d61-56a7-013e-57fa83af36fa"); } }
      /// <summary>
      /// Four patient names, each written as surname, a space, a comma and the given name with no
      /// space after the comma; that spacing is part of each string.
      /// </summary>
      public override string[] PatientNames { get { return new string[] { "CROSS ,OSCAR", "CUNNINGHAM ,MARSHALL", "DEAN ,PEDRO", "ROSE ,LANCE" }; } }
      /// <summary>
      /// Returned as a string, not a number.
      /// </summary>
      public override string MeasureMatId { get { return "149"; } }
   }
}
