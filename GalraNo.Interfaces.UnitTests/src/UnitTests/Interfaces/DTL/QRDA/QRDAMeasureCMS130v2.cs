/*
 * Configures the QRDA measure test for measure 130 through overrides of QRDAMeasureTester. They
 * return fixed lists of diagnosis, problem, procedure and lab result codes, along with a measure
 * id, patient names and a measure number. Unlike the other two measure classes, it adds no custom
 * patient data: both custom data hooks are empty, and CustomDataCodes is not overridden. Each code
 * list getter builds a new array on every read, so no state is shared between reads or between
 * tests.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
	public class QRDAMeasureCMS130v2: QRDAMeasureTester
	{
		#region Instance Variables

		protected Guid patientProcedureId;
		#endregion
		[Test]
		public void Should_Contain_Appropriate_For_Measure_Codes ()
		{
		
		}
		/// <summary>
		/// The same fixed GUID is parsed on every read, so the value never changes.
		/// </summary>
		public override Guid MeasureId
		{
			get
			{
				//http://www.emeasuretool.cms.gov/cgi-bin/chiptool/view.pl?smoking_id=40280381-3d61-56a7-013e-5bff718b5a57
				//http://www.emeasuretool.cms.gov/pls/cartv112/MSRHELP.VMSRCUM_RVW?
				return new Guid("40280381-3d61-56a7-013e-5bff718b5a57");
			}
		}

		public override CodingSystemCode[] ActivePatientDiagnoses 
		{
			get 
			{ 
				// Two diagnoses, one ICD-9 and one ICD-10 code, share one value set id. The
				// problem list below uses the same id, so all three condition codes of this class
				// fall in one value set.
				return new[]
				{
					new CodingSystemCode
					{
						Code = "153.0",
						DisplayName = "Malignant neoplasm of hepatic flexure",
						CodingSystem = CodingSystem.Icd9,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.108.12.1001" }
					}
					,
					new CodingSystemCode
					{
						Code = "C21.0",
						DisplayName = "Malignant neoplasm of anus, unspecified",
						CodingSystem = CodingSystem.Icd10,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.108.12.1001" }
					}
				};
			}
		}

		public override CodingSystemCode[] ActivePatientProblems 
		{ 
			get
			{ 
				// One SNOMED CT code, carrying the value set id shared with both diagnoses.
				return new[]
				{
					new CodingSystemCode
					{
						Code = "109838007",
						DisplayName = "Overlapping malignant neoplasm of colon (disorder)",
						CodingSystem = CodingSystem.SnomedCt,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.108.12.1001" }
						// Colorectal Cancer
					}
				};
		
			}
		}

		public override CodingSystemCode[] PatientProcedures
		{
			get 
			{ 
				// Eight codes: one HCPCS visit code and seven CPT codes, each with a single value
				// set id. C# allows the trailing comma after the last entry, and it adds no
				// element.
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
						Code = "44389",
						DisplayName = "Colonoscopy through stoma; with biopsy, single or multiple",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.108.12.1020" }//Surgical_Colonoscopy
					},
					new CodingSystemCode
					{
						Code = "45331",
						DisplayName = "Sigmoidoscopy, flexible; with biopsy, single or multiple",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.198.12.1010" }//Sigmoidoscopy
					},
					new CodingSystemCode
					{
						Code = "99341",
						DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1016" }//Outpatient_Consultation_or_Observation_Visit_New
					},
					new CodingSystemCode
					{
						Code = "99201",
						DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1001" }//Office_Visit
					},
					new CodingSystemCode
					{
						Code = "99385",
						DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.101.12.1023" }//Preventive_Care_Services_Initial_Office_or_Other_Outpatient_Visit_New_18_to_39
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
						Code = "44150",
						DisplayName = "Colectomy, total, abdominal, without proctectomy; with ileostomy or ileoproctostomy",
						CodingSystem = CodingSystem.Cpt4,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.198.12.1019" }//Colectomy_With_Colostomy_or_Ileostomy
					},
				};
		
			}
		}

		/// <summary>
		/// One LOINC code with a single value set id. Of the three measure classes, only this one
		/// overrides the lab result list.
		/// </summary>
		public override CodingSystemCode[] PatientLabResults
		{
			get 
			{ 
				return new[]
				{
					new CodingSystemCode
					{
						Code = "12503-9",
						DisplayName = "Hemoglobin.gastrointestinal [Presence] in Stool --4th specimen",
						CodingSystem = CodingSystem.Loinc,
						ValueSetIds = new[]{ "2.16.840.1.113883.3.464.1003.198.12.1011" }//Fecal_Occult_Blood_Test_FOBT
					}
				};
			}
		}

		/// <summary>
		/// This hook inserts nothing, so the matching RemoveCustomPatientData below has nothing to
		/// delete and is empty as well.
		/// </summary>
		public override void AddCustomPatientData ()
		{
		}
		public override void RemoveCustomPatientData ()
		{
		}

		public override string[] PatientNames 
		{
			get
			{
				// Nine patient names, written as last name, comma, first name.
				return new[]{ "ADKINS ,RUBY",
							"BASS ,THOMAS",
							"MCDANIEL ,CHARLOTTE",
							"REID ,DAVID",
							"SHELTON ,EDGAR",
							"TOWNSEND ,KEITH",
							"WASHINGTON ,MAX",
							"WRIGHT ,LESTER",
							"ZIMMERMAN ,DON"};
			}
		}

		/// <summary>
		/// The measure number, returned as a string.
		/// </summary>
		public override string  MeasureMatId
		{
			get{ return "130";}
		}
	}
}
