/*
 * Supplies QRDA measure test data: ICD-9, ICD-10 and SNOMED diagnoses and problems, CPT-4
 * procedures, and LOINC lab results. It also adds one custom SNOMED code, which
 * AddCustomPatientData stores in a cancer-type table together with two further codes. The test
 * checks CustomDataCodes against qrdaDom, the agent's output, and then calls the display-name
 * check. That check looks up the elements carrying those two further codes, expecting a
 * displayName on the first and none on the second. RemoveCustomPatientData removes the
 * cancer-table rows for the patient.
 */
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
	public class QRDAMeasureCMS129v2 : QRDAMeasureTester
   {
		protected Guid patientProcedureId = Guid.Empty;

		[Test]
      public void Should_Contain_Appropriate_Codes_CustomData()
      {
			// The null check guards only the loops; the display-name check at the end runs either
			// way.
			if (CustomDataCodes != null)
			{
				foreach (var code in CustomDataCodes)
				{
					foreach (var valueSetId in code.ValueSetIds)
					{
						// Requires at least one entry element matching code 116783008, the SNOMED
						// identifier and value set ...3.1098 all at once.
						Assert.GreaterOrEqual(qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code, code.CodingSystem.Identifier, valueSetId)).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
					}
				}
			}
			// Called from inside the test rather than marked as a test itself, so it runs only
			// after every code assertion above has passed. An earlier failure skips it.
			Should_contain_displayname_if_diplayName_attribute_is_present_else_should_not();
      }

      public override Guid MeasureId
      {
         get { return new Guid("40280381-3d61-56a7-013e-6696af6e477f"); }
      }

      public override string[] NdcId
		{
			get { return null; }
		}

	   public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientDiagnoses
		{
			get {  
               // The entries come in pairs that share a value set. 338.3 and M43.27 share one, and
               // 185 and C61 share another.
               return new CodingSystemCode[] 
					{new CodingSystemCode{Code = "338.3", DisplayName = "Neoplasm related pain (acute) (chronic)", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.451" } },
						new CodingSystemCode{Code = "M43.27", DisplayName = "Fusion of spine, lumbosacral region", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.451" } },
						new CodingSystemCode{Code = "185", DisplayName = "Malignant neoplasm of prostate", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.319" } }, 
						new CodingSystemCode{Code = "C61", DisplayName = "Malignant neoplasm of prostate", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.319" } },
					};
				}
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientProblems
		{
			get {
            // Each SNOMED problem reuses one of the two value sets from the diagnoses above, so
            // each value set is covered by ICD-9, ICD-10 and SNOMED codes.
            return new CodingSystemCode[] 
					{ new CodingSystemCode{Code = "12584003", DisplayName = "Bone pain (finding)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.451" } },
						new CodingSystemCode{Code = "254900004", DisplayName = "Carcinoma of prostate (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.319" } },};
            
			}
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientProcedures
		{
			get
			{
				return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "51597", DisplayName = "Pelvic exenteration, complete, for vesical, prostatic or urethral malignancy, with removal of bladder and ureteral transplantations, with or without hysterectomy and/or abdominoperineal resection of rectum and colon and colostomy, or any combination thereof", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.399" } },
						new CodingSystemCode() { Code = "55810", DisplayName = "Prostatectomy, perineal radical", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.398" } },
					};
			}
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientLabResults
		{
			get
			{
				return new CodingSystemCode[]
					{
						new CodingSystemCode() { Code = "25031-6", DisplayName = "Bone Scan", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.320" } },
                  new CodingSystemCode() { Code = "35266-6", DisplayName = "Gleason score in Specimen Qualitative", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.397" } },
						new CodingSystemCode() { Code = "10508-0", DisplayName = "Prostate specific Ag [Presence] in Tissue by Immune stain", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] {"2.16.840.1.113883.3.526.3.401" }},
					};
			}
			}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] CustomDataCodes
		{
			get
			{
				// DisplayName is empty. The code is the same one passed first to
				// AddProcToCancerTypeTable, so the custom-data loop looks for the row that method
				// stores.
				return new CodingSystemCode[]{
						new CodingSystemCode() { Code = "116783008", DisplayName = "", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[]{ "2.16.840.1.113883.3.526.3.1098" } }};
			}
		}

		public void Should_contain_displayname_if_diplayName_attribute_is_present_else_should_not()
		{
			// The code searched for is the second code argument given to AddProcToCancerTypeTable,
			// so the matching element depends on AddCustomPatientData having run.
			EZNode cancerlabswitDisplayName = qrdaDom.GetNode("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='433371000124106']");

			//Assert a displayName code exists
			Assert.IsNotEmpty(cancerlabswitDisplayName.GetAttributeValue("displayName"));

			// Looks up the third code argument from AddProcToCancerTypeTable, which differs from
			// the one above by two trailing digits. Its element must carry no displayName, and a
			// null or an empty value both pass.
			EZNode cancerlabswitoutDisplayName = qrdaDom.GetNode("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='43337100012410612']");

			//Assert a displayName code doesnt exist
			Assert.IsNullOrEmpty(cancerlabswitoutDisplayName.GetAttributeValue("displayName"));
		}

		public override void AddCustomPatientData()
		{
			// After the encounter come the custom code 116783008, then the two codes the
			// display-name check queries, then a null.
			DBHelpers.AddProcToCancerTypeTable(agentInfo, patientPersonId, "0001", encounterId1, "116783008", "433371000124106", "43337100012410612", null);
		}

		public override void RemoveCustomPatientData()
		{
			// Undoes AddCustomPatientData by patient; the histories and FTS tables are not touched
			// for this measure.
			DBHelpers.RemoveProcFromCancerTable(agentInfo, patientPersonId);
		}

		public override string[] PatientNames
		{
			get { return new[] { "HAYES ,NORMAN", "IVES ,CALVIN", "JENNINGS ,HOWARD",
                    "KIRBY ,LEON"}; }
		}

		public override string MeasureMatId
		{
			get
			{
				return "129";
			}
		}
   }
}
