/*
 * Supplies fixture data for one more measure to QRDAMeasureTester and checks that its custom codes
 * appear in the document held in qrdaDom. Unlike the two fixtures before it, it fills every
 * category, including lab results, an RxNorm medication and an NdcId, and its procedures mix
 * CPT-4, HCPCS and CDT codes. AddCustomPatientData writes procedure records, a vital sign, an
 * exclusion and an order through DBHelpers. RemoveCustomPatientData then clears procedure records,
 * vital signs and exclusions for the same patient.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA 
{
   /// <summary>
   /// Every getter builds a new array per read, so changes to a returned array never reach later
   /// reads.
   /// </summary>
   public class QRDAMeasureCMS22v2 : QRDAMeasureTester
   {
      /// <summary>
      /// Asserts, for each custom code and value set ID pair, at least one matching coded element
      /// under a section entry; the first missing pair throws and ends the test.
      /// </summary>
      [Test]
      public void Should_Contain_Appropriate_Codes_CustomData()
      {
         // A null value passes with no checks; here five entries are returned, each with one value
         // set ID, so five queries run.
         if (CustomDataCodes == null) { return; }
         foreach (var codeinfo in CustomDataCodes)
         {
            foreach (string valueSetId in codeinfo.ValueSetIds)
            {
               // For 8480-6 the predicate reads [@code='8480-6' and @codeSystem= the value of
               // CodingSystem.Loinc.Identifier and
               // @*[name()='sdtc:valueSet']='2.16.840.1.113883.3.526.3.1032']; the count only has
               // to reach 1.
               Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", codeinfo.Code, codeinfo.CodingSystem.Identifier, valueSetId)).Count, 1,
                   String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", codeinfo.Code, codeinfo.CodingSystem.Identifier, valueSetId));
            }
         }
      }      
      /// <summary>
      /// ICD-9 401 and ICD-10 I10 share value set ...600.263, the same ID as the SNOMED CT problem
      /// below; V65.3 and Z71.3 share ...600.1515, which CustomDataCodes and PatientProcedures also
      /// use; V65.41 is the only code here without an ICD-10 partner.
      /// </summary>
      public override CodingSystemCode[] ActivePatientDiagnoses { get {
         return new []{
               new CodingSystemCode{Code = "401", DisplayName = "Essential hypertension", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.600.263"}},
               new CodingSystemCode{Code = "I10", DisplayName = "Essential (primary) hypertension", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.600.263"}},
               new CodingSystemCode{Code = "V65.3", DisplayName = "Dietary surveillance and counseling", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1515"}},
               new CodingSystemCode{Code = "Z71.3", DisplayName = "Dietary counseling and surveillance", CodingSystem = CodingSystem.Icd10, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1515"}},
               new CodingSystemCode{Code = "V65.41", DisplayName = "Exercise counseling", CodingSystem = CodingSystem.Icd9, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1518"}}
         };
      }}
      public override CodingSystemCode[] ActivePatientProblems { get {
         return new[]
         {
            new CodingSystemCode {Code = "102932008", DisplayName = "Fear of hypertension (finding)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.263"}}
         };
      }}
      /// <summary>
      /// Each entry has one value set ID; 103705002, 103699006 and 198941007 are also passed to
      /// DBHelpers in AddCustomPatientData with "SNOMED".
      /// </summary>
      public override CodingSystemCode[] CustomDataCodes
      {
         get
         {
            return new[]
            {
               new CodingSystemCode {Code = "103705002",DisplayName = "Patient status observation (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1920"}},
               new CodingSystemCode {Code = "8462-4",DisplayName = "Diastolic blood pressure", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1033"}},
               new CodingSystemCode {Code = "8480-6",DisplayName = "Systolic blood pressure", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1032"}},
               new CodingSystemCode {Code = "103699006", DisplayName = "Patient referral to dietitian (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1515"}},
               new CodingSystemCode {Code = "198941007",DisplayName = "Hypertension complicating pregnancy, childbirth and the puerperium (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.2395"}}
            };
         }
      }      
      /// <summary>
      /// Three of the six share value set ...600.1920 across CPT-4, HCPCS and CDT, while the other
      /// three HCPCS codes each carry their own ID.
      /// </summary>
      public override CodingSystemCode[] PatientProcedures {get {         
         return new[]
         {
            new CodingSystemCode {Code = "90791", DisplayName = "Psychiatric diagnostic evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1920"}},
            new CodingSystemCode {Code = "G0101", DisplayName = "CERVICAL OR VAGINAL CANCER SCREENING; PELVIC AND CLINICAL BREAST EXAMINATION", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1920"}},
            new CodingSystemCode {Code = "D7140", DisplayName = "extraction, erupted tooth or exposed root (elevation and/or forceps removal)", CodingSystem = CodingSystem.Cdt, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1920"}},
            new CodingSystemCode {Code = "S9452", DisplayName = "NUTRITION CLASSES, NON-PHYSICIAN PROVIDER, PER SESSION", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1515"}},
            new CodingSystemCode {Code = "S9451", DisplayName = "EXERCISE CLASSES, NON-PHYSICIAN PROVIDER, PER SESSION", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1518"}},
            new CodingSystemCode {Code = "S9449", DisplayName = "WEIGHT MANAGEMENT CLASSES, NON-PHYSICIAN PROVIDER, PER SESSION", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1510"}}
         };
      }}
      /// <summary>
      /// Two LOINC lab codes with separate value set IDs; this is the only fixture of the three
      /// that returns lab results rather than null.
      /// </summary>
      public override CodingSystemCode[] PatientLabResults { get {         
         return new[]
         {
            new CodingSystemCode {Code = "11524-6", DisplayName = "EKG study", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.600.2448"}},
            new CodingSystemCode {Code = "24321-2", DisplayName = "Basic metabolic 2000 panel - Serum or Plasma", CodingSystem = CodingSystem.Loinc, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1482"}}
         };
      }}      
      /// <summary>
      /// A single RxNorm code; NdcId below is declared separately as a plain string array rather
      /// than as a CodingSystemCode.
      /// </summary>
      public override CodingSystemCode[] PatientMedication { get {         
         return new[]
         {
            new CodingSystemCode {Code = "1000001", DisplayName = "Amlodipine 5 MG / Hydrochlorothiazide 25 MG / Olmesartan medoxomil 40 MG Oral Tablet", CodingSystem = CodingSystem.RxNorm, ValueSetIds = new[]{"2.16.840.1.113883.3.600.1476"}}
         };
      }} 
      /// <summary>
      /// All rows go to patientPersonId and encounterId1, and the order's display text equals the
      /// DisplayName of the 103699006 entry in CustomDataCodes.
      /// </summary>
      public override void AddCustomPatientData()
      {
         DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "103705002", "SNOMED", null, null);
         // The vital-sign values are passed as strings, two of them empty; RemoveVitalSign below
         // is passed only agentInfo and patientPersonId.
         DBHelpers.AddVitalSign(agentInfo, patientPersonId, "0001", encounterId1, "90", "", "30", "");
         // A single exclusion with fifth argument 20, paired with the RemoveCQMExclusion call
         // below.
         DBHelpers.AddCQMExclusion(agentInfo, patientPersonId, "0001", encounterId1, 20, 1);
         DBHelpers.InsertOrder(agentInfo, patientPersonId, encounterId1, "Patient referral to dietitian (procedure)", "MPROT", "intervention", "103699006", "SNOMED", null, null);
         DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "198941007", "SNOMED", null, null);
      }
      /// <summary>
      /// Calls one removal helper for each kind of Add helper used above except InsertOrder, and
      /// each takes only agentInfo and patientPersonId.
      /// </summary>
      public override void RemoveCustomPatientData()
      {
         DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
         DBHelpers.RemoveVitalSign(agentInfo, patientPersonId);
         DBHelpers.RemoveCQMExclusion(agentInfo, patientPersonId);
      }
      public override Guid MeasureId { get { return new Guid("40280381-3e93-d1af-013e-af14fc6b5642"); } }
      /// <summary>
      /// One identifier held as a string, so its digits and width stay exactly as written.
      /// </summary>
      public override string[] NdcId {get { return new[]{"65597011630"}; }}
      /// <summary>
      /// Nine names, in the same surname, space, comma, given-name form as the other fixtures.
      /// </summary>
      public override string[] PatientNames { get { return new[] { "HICKS ,LESLIE", "HUNTER ,EDGAR", "MASSEY ,WILLIAM", "MATTHEWS ,MANUEL", "MEDINA ,MABEL", "PORTER ,CARMEN", "RODRIQUEZ ,ALFRED", "SMITH ,VINCENT", "WOLFE ,EUGENE" }; }}
      public override string MeasureMatId { get { return "22"; } }
   }
}
