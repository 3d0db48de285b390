/*
 * Configures the QRDA measure test for measure 147 by overriding QRDAMeasureTester members. They
 * supply fixed problem and procedure code lists, null diagnosis, medication and NDC lists, a
 * measure id and patient names. AddCustomPatientData writes two procedure history rows, two
 * vaccine orders and one CQM exclusion for the inherited patient and first encounter.
 * RemoveCustomPatientData calls the matching removal helpers with the two stored order ids and the
 * patient id. The test then searches the generated document for each of the four CustomDataCodes,
 * and those SNOMED and CVX codes are the same ones AddCustomPatientData writes.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
	public class QRDAMeasureCMS147v2: QRDAMeasureTester
	{
		#region Instance Variables

		protected Guid patientProcedureId;
		/// <summary>
		/// Holds the id of the first vaccine order, code 111, from AddCustomPatientData;
		/// RemoveCustomPatientData reads it back.
		/// </summary>
		private Guid immunizationOrderId;
		/// <summary>
		/// Holds the id of the second order, code 135. It is kept apart from the first so that each
		/// order can be removed by its own id.
		/// </summary>
		private Guid immunizationOrderId2;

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
					// There are four custom codes, each with one value set id, so this loop runs
					// four searches. The first, for example, is code '302497006' with the SnomedCt
					// identifier and value set '2.16.840.1.113883.3.526.3.1083'. The CVX codes 111
					// and 135 share one value set id but differ in code, so each needs its own
					// matching element. Values are quoted with single quotes and are not escaped,
					// and the sdtc prefix is matched by its name as written.
					var xphrase = string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", customDataCode.Code, customDataCode.CodingSystem.Identifier,valueSetId);
					var nodes = qrdaDom.GetNodes(xphrase);
					// NUnit's Assert throws on failure, so the first missing pair ends the test
					// and later pairs go unchecked.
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
				//http://www.emeasuretool.cms.gov/cgi-bin/chiptool/view.pl?smoking_id=40280381-3d61-56a7-013e-57f49972361a
				//http://www.emeasuretool.cms.gov/pls/cartv112/MSRHELP.VMSRCUM_RVW?
				return new Guid("40280381-3d61-56a7-013e-57f49972361a");
			}
		}

		/// <summary>
		/// Null, so this measure names no NDC identifiers.
		/// </summary>
		public override string[] NdcId
		{
			get
			{
				return null;
			}
		}

		/// <summary>
		/// Null; this measure supplies no diagnoses.
		/// </summary>
		public override CodingSystemCode[] ActivePatientDiagnoses 
		{
			get { return null; }
		}

		public override CodingSystemCode[] ActivePatientProblems 
		{ 
			get{ 
				// Five SNOMED CT codes, each with its own value set id. None of them is among
				// CustomDataCodes, so the test in this class does not search for them.
				return new[]
				{
					new CodingSystemCode
					{
						Code = "294647003",
						DisplayName = "Influenza vaccine allergy (disorder)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1256" }// Influenza Vaccine Administration Not Done
					},
					new CodingSystemCode
					{
						Code = "213020009",
						DisplayName = "Egg protein allergy (disorder)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1253"}//Adverse Event Influenza Vaccine
					},
					new CodingSystemCode
					{
						Code = "315640000",
						DisplayName = "Influenza vaccination declined (situation)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1255" }// Patient Reason For Not Administering Influenza Vaccine
					},
					new CodingSystemCode
					{
						Code = "185900003",
						DisplayName = "Has influenza vaccination at home (finding)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1185"}// Redundant
					},
					new CodingSystemCode
					{
						Code = "293112000",
						DisplayName = "Influenza split virion vaccine adverse reaction (disorder)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1257"}// Adverse Event Influenza Vaccine
					}	
				};
		
			}
		}

		public override CodingSystemCode[] PatientProcedures
		{
			get 
			{ 
				// Eighteen entries, each with one value set id. G0438 appears twice with identical
				// fields, and most of the visit codes share the value set id ending in 1252. That
				// id differs from the ones the other two measure classes attach to 99201 and
				// 99341.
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
						Code = "99324",
						DisplayName = "Domiciliary or rest home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent with the patient and/or family or caregiver",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1014" }
					},
					new CodingSystemCode
					{
						Code = "99315",
						DisplayName = "Nursing facility discharge day management; 30 minutes or less",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1013" }
					},
					new CodingSystemCode
					{
						Code = "99201",
						DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "G0438",
						DisplayName = "ANNUAL WELLNESS VISIT; INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), INITIAL VISIT",
						CodingSystem = CodingSystem.Hcpcs,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1240" }//Office Visit
					},
					new CodingSystemCode
					{
						Code = "90951",
						DisplayName = "End-stage renal disease (ESRD) related services monthly, for patients younger than 2 years of age to include monitoring for the adequacy of nutrition, assessment of growth and development, and counseling of parents; with 4 or more face-to-face visits by a physician or other qualified health care professional per month",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1083" }// Dialysis_Services
					},
					new CodingSystemCode
					{
						Code = "99341",
						DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "90653",
						DisplayName = "Influenza vaccine, inactivated, subunit, adjuvanted, for intramuscular use",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.402" }//Influenza_Vaccine_Administered
					},
					new CodingSystemCode
					{
						Code = "99304",
						DisplayName = "Initial nursing facility care, per day, for the evaluation and management of a patient, which requires these 3 key components: A detailed or comprehensive history; A detailed or comprehensive examination; and Medical decision making that is straightforward or of low complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the problem(s) requiring admission are of low severity. Typically, 25 minutes are spent at the bedside and on the patient's facility floor or unit",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99241",
						DisplayName = "Office consultation for a new or established patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 15 minutes are spent face-to-face with the patient and/or family.",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "90945",
						DisplayName = "Dialysis procedure other than hemodialysis",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1084" }// Peritoneal_Dialysis
					},
					new CodingSystemCode
					{
						Code = "99391",
						DisplayName = "Periodic comprehensive preventive medicine reevaluation and management",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99395",
						DisplayName = "Periodic comprehensive preventive medicine reevaluation and management",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99411",
						DisplayName = "Preventive medicine counseling and/or risk factor reduction intervention(s) provided to individuals in a group setting",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99429",
						DisplayName = "Unlisted preventive medicine service",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99401",
						DisplayName = "Preventive medicine counseling and/or risk factor reduction intervention(s) provided to an individual",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99385",
						DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age ",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99381",
						DisplayName = "Preventive medicine counseling and/or risk factor reduction intervention(s) provided to an individual",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1252" }//Outpatient_Consultation_or_Observation_Visit_New
					},
				};
			}
		}

		public override CodingSystemCode[] PatientMedication 
		{
			// Null; this measure supplies no medications.
			get { return null; }
		}

		public override CodingSystemCode[] CustomDataCodes
		{
			get 
			{ 
				// Four codes that must match what AddCustomPatientData writes. The two SNOMED
				// codes are the ones passed to AddProToHistoriesMaster, and the two CVX codes are
				// the numbers passed to AddImmunizationOrderVaccine. Changing one side needs the
				// same change on the other, or the test searches for codes that were never
				// inserted.
				return new[]
				{
					new CodingSystemCode
					{
						Code = "302497006",
						DisplayName = "Hemodialysis (procedure)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{"2.16.840.1.113883.3.526.3.1083"}//Dialysis_Services
					},
					new CodingSystemCode
					{
						Code = "111",
						DisplayName = "influenza virus vaccine, live, attenuated, for intranasal use",
						CodingSystem = CodingSystem.Cvx_CCDA,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1254" }//Influenza_Vaccine_Administered
					},
					new CodingSystemCode
					{
						Code = "135",
						DisplayName = "influenza, high dose seasonal, preservative-free",
						CodingSystem = CodingSystem.Cvx_CCDA,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1254" }//Influenza_Vaccine_Administered
					},
					new CodingSystemCode
					{
						Code = "14684005",
						DisplayName = "Peritoneal dialysis excluding cannulation (procedure)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.526.3.1084" }// Peritoneal_Dialysis
					}
				};
			}
		}

		public override void AddCustomPatientData ()
		{
			// Writes a procedure history row for the patient and first encounter with SNOMED code
			// 302497006 and the string code_surgical_management; the next line does the same for
			// 14684005. No value from these calls is kept, so their cleanup can go only by patient
			// id.
			UnitTest.DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "302497006", "code_surgical_management");
			UnitTest.DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "14684005", "code_surgical_management");

			// Each call returns the new order's id, which is kept in immunizationOrderId and
			// immunizationOrderId2 for removal.
			immunizationOrderId = UnitTest.DBHelpers.AddImmunizationOrderVaccine (agentInfo, patientPersonId, encounterId1, 111, "influenza virus vaccine, live, attenuated, for intranasal use");
			// The vaccine codes are passed here as the integers 111 and 135, while CustomDataCodes
			// holds the same values as strings.
			immunizationOrderId2 = UnitTest.DBHelpers.AddImmunizationOrderVaccine (agentInfo, patientPersonId, encounterId1, 135, "influenza, high dose seasonal, preservative-free");

			// Adds one CQM exclusion for the patient and first encounter. It is the last insert
			// here, and RemoveCustomPatientData removes it last, by patient id only.
			UnitTest.DBHelpers.AddCQMExclusion (agentInfo, patientPersonId, "0001", encounterId1, 4, 1);
		}

		public override void RemoveCustomPatientData ()
		{
			// Takes only the patient id, since neither history insert kept an id to remove by.
			UnitTest.DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
			// Removal here is by the stored order ids, not by patient.
			UnitTest.DBHelpers.RemoveImmunizationOrderVaccine (agentInfo, immunizationOrderId);
			// Needs the second stored id, which is set only when AddCustomPatientData has run on
			// this instance.
			UnitTest.DBHelpers.RemoveImmunizationOrderVaccine (agentInfo, immunizationOrderId2);

			// The exclusion is removed by patient id, the same way as the history rows.
			UnitTest.DBHelpers.RemoveCQMExclusion (agentInfo, patientPersonId);
		}

		public override string[] PatientNames
		{
			get
			{
				// Eleven patient names, written as last name, comma, first name.
				return new[]{ "CARLSON ,SHERRY",
							  "CURTIS ,GLORIA",
							  "DAVIS ,FRANKLIN",
							  "FLEMING ,KATHRYN",
							  "FLETCHER ,LESLIE",
							  "FRANK ,VERONICA",
							  "HAWKINS ,EDUARDO",
							  "RAMIREZ ,PRISCILLA",
							  "SCOTT ,ROBIN",
							  "STOKES ,DANNY",
							  "WARD ,ERIC"};
			}
		}

		/// <summary>
		/// The measure number, returned as a string.
		/// </summary>
		public override string  MeasureMatId
		{
			get{ return "147";}
		}
	}
}
