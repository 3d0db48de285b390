/*
 * Configures the QRDA measure test for measure 127 by overriding QRDAMeasureTester members with
 * fixed code lists, a measure id and patient names, and adds one vaccine order as custom patient
 * data. AddCustomPatientData stores the new order's id in a field that RemoveCustomPatientData
 * later reads, so the two must run in that order on the same instance. The one test here checks
 * the generated document in the inherited qrdaDom: every code in CustomDataCodes, paired with each
 * of its value set ids, must appear in it. The vaccine code 33 inserted by AddCustomPatientData is
 * the same code the test looks for.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
	public class QRDAMeasureCMS127v2: QRDAMeasureTester
	{
		#region Instance Variables

		protected Guid patientProcedureId;
		/// <summary>
		/// Set only by AddCustomPatientData to the id returned for the inserted vaccine order, and
		/// read by RemoveCustomPatientData.
		/// </summary>
		private Guid immunizationOrderId;
		#endregion
		[Test]
		public void Should_Contain_Appropriate_Codes_CustomData ()
		{
			// This class's getter returns an array literal, so the value is never null here and
			// this return is not taken.
			if (CustomDataCodes == null)
				return;
			foreach (var customDataCode in CustomDataCodes) 
			{
				foreach (var valueSetId in customDataCode.ValueSetIds) 
				{
					// Builds one XPath for each pair of code and value set id. It matches any
					// element below an entry whose code and codeSystem equal the pair and whose
					// attribute named sdtc:valueSet equals the id. name() compares the prefixed
					// name as written, so the output must use the sdtc prefix. Values go between
					// single quotes unescaped, so none may contain a single quote. For the one
					// entry here the search is code '33', the Cvx_CCDA identifier, and value set
					// '2.16.840.1.113883.3.464.1003.110.12.1027'.
					var xphrase = string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", customDataCode.Code, customDataCode.CodingSystem.Identifier,valueSetId);
					var nodes = qrdaDom.GetNodes(xphrase);
					// One match passes, and so do several; the message names the code, code system
					// and value set that were not found.
					Assert.GreaterOrEqual(nodes.Count,1 ,string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",customDataCode.Code,customDataCode.CodingSystem.Identifier,valueSetId));
				}
			}
		}

		/// <summary>
		/// The same fixed GUID is parsed on every read, so the value never changes.
		/// </summary>
		public override Guid MeasureId
		{
			get
			{
				//http://www.emeasuretool.cms.gov/cgi-bin/chiptool/view.pl?smoking_id=40280381-3d61-56a7-013e-66a79d4a4a23
				//http://www.emeasuretool.cms.gov/pls/cartv112/MSRHELP.VMSRCUM_RVW?
				return new Guid("40280381-3d61-56a7-013e-66a79d4a4a23");
			}
		}

		/// <summary>
		/// Null rather than an empty array; this measure supplies no diagnoses.
		/// </summary>
		public override CodingSystemCode[] ActivePatientDiagnoses 
		{
			get { return null; }
		}

		public override CodingSystemCode[] ActivePatientProblems 
		{ 
			get{ 
				// Each read builds a new array, so changes a caller makes to it do not carry over
				// to the next read. Both codes are SNOMED CT, each with one value set id.
				return new[]
				{
					new CodingSystemCode
					{
						Code = "310578008",
						DisplayName = "Pneumococcal vaccination given (finding)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.110.12.1028"}// Redundant
					},
					new CodingSystemCode
					{
						Code = "12866006",
						DisplayName = "Pneumococcal vaccination (procedure)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{"2.16.840.1.113883.3.464.1003.110.12.1034"}// Adult_Pneumococcal_Immunization_Due
					}	
				};
		
			}
		}

		public override CodingSystemCode[] PatientProcedures
		{
			get 
			{ 
				// Five visit codes, one HCPCS and four CPT, each tied to a single value set id.
				return new []
				{
					new CodingSystemCode
					{
						Code = "G0438",
						DisplayName = "ANNUAL WELLNESS VISIT; INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), INITIAL VISIT",
						CodingSystem = CodingSystem.Hcpcs,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1240" }//Office Visit
					},
					new CodingSystemCode
					{
						Code = "99341",
						DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family.",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1016" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99201",
						DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" }//Office_Visit
					},
					new CodingSystemCode
					{
						Code = "99395",
						DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1025" }//Preventive_Care_Services_Individual_Established_Age_18_to_39
					},
					new CodingSystemCode
					{
						Code = "99385",
						DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" }//Preventive_Care_Services_Initial_Office_or_Other_Outpatient_Visit_New_18_to_39
					}	
				};

			}
		}

		public override CodingSystemCode[] CustomDataCodes
		{
			get 
			{ 
				// The single CVX code here is the one passed as 33 in AddCustomPatientData, since
				// the test searches the output for this code; a change here needs the same change
				// there.
				return new[]
				{
					new CodingSystemCode
					{
						Code = "33",
						DisplayName = "pneumococcal polysaccharide vaccine, 23 valent",
						CodingSystem = CodingSystem.Cvx_CCDA,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.110.12.1027" }//Pneumococcal_Vaccine_Administered
					}
				};
			}
		}

		public override void AddCustomPatientData ()
		{
			// Inserts the vaccine order for the inherited patient and first encounter, passing 33
			// as a number along with the same display text used in CustomDataCodes.
			immunizationOrderId = UnitTest.DBHelpers.AddImmunizationOrderVaccine (agentInfo, patientPersonId, encounterId1, 33, "pneumococcal polysaccharide vaccine, 23 valent");
		}
		public override void RemoveCustomPatientData ()
		{
			// Deletes by the stored order id, so it relies on AddCustomPatientData having run
			// first on this instance.
			UnitTest.DBHelpers.RemoveImmunizationOrderVaccine (agentInfo, immunizationOrderId);
		}

		public override string[] PatientNames
		{
			get
			{
				// Five patient names, written as last name, comma, first name.
				return new[]{ "ATKINS ,KYLE",
							  "BUSH ,CURTIS",
							  "WATKINS ,IVAN",
							  "WEBER ,ROLAND",
							  "YATES, ERIC"};
			}
		}

		/// <summary>
		/// The measure number, returned as a string.
		/// </summary>
		public override string  MeasureMatId
		{
			get{ return "127";}
		}
	}
}
