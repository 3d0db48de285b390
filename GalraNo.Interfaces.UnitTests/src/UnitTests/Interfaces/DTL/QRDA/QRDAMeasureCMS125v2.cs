/*
 * Defines the test data for another QRDA measure. The overrides return the measure GUID, the MAT
 * id, patient names, a single payer code and a procedure list that mixes HCPCS, CPT-4 and SNOMED
 * codes. Diagnoses, problems and lab results are left null. AddCustomPatientData stores two SNOMED
 * procedure codes for the test patient in the histories and FTS tables through DBHelpers.
 * RemoveCustomPatientData clears both tables for that patient in the same order.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
	public class QRDAMeasureCMS125v2 : QRDAMeasureTester
	{
		protected Guid patientProcedureId = Guid.Empty;

		[Test]
      public void Should_Contain_Appropriate_For_Measure_Codes()
      {
		}

      public override Guid MeasureId
      {
         get { return new Guid("40280381-3d61-56a7-013e-66a5a5834990"); }
      }

		public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientDiagnoses
		{
			get { return null; }
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientProblems
		{
			get { return null; }
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientProcedures
		{
			get
			{
				// Both SNOMED codes that AddCustomPatientData writes, 14693006 and 172043006, also
				// appear in this list. 172043006 shares its value set with CPT-4 code 19303.
				return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "G0438", DisplayName = "ANNUAL WELLNESS VISIT; INCLUDES A PERSONALIZED PREVENTION PLAN OF SERVICE (PPS), INITIAL VISIT", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1240" } },
                  new CodingSystemCode() { Code = "G0202", DisplayName = "SCREENING MAMMOGRAPHY, PRODUCING DIRECT DIGITAL IMAGE, BILATERAL, ALL VIEWS", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.108.12.1018" } },
                  new CodingSystemCode() { Code = "99341", DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1016" } },
                  new CodingSystemCode() { Code = "99201", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                  new CodingSystemCode() { Code = "99395", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1025" } },
                  new CodingSystemCode() { Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1023" } },
                  new CodingSystemCode() { Code = "19303", DisplayName = "Mastectomy, simple, complete", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.198.12.1020" } },
                  new CodingSystemCode() { Code = "14693006", DisplayName = "Bilateral subcutaneous mammectomy (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.198.12.1005" } },
                  new CodingSystemCode() { Code = "172043006", DisplayName = "Simple mastectomy (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.198.12.1020" } },
					};
			}
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] Payers
		{
			get
			{
				// The single payer entry has code "1" in the PayerSop system, and its DisplayName
				// is not set.
				return new CodingSystemCode[]
					{ new CodingSystemCode() { Code = "1", CodingSystem = CodingSystem.PayerSop, ValueSetIds = new string[] {"2.16.840.1.114222.4.11.3591" }} };
			}
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientLabResults
		{
			get
			{
				// Null rather than an empty array, as with the diagnoses and problems above.
				return null;
			}
		}

		public override void AddCustomPatientData()
		{
			// Writes 14693006 as a surgical-management history entry on the first encounter. The
			// FTS row below uses 172043006 instead, so the two tables carry different procedure
			// codes for the same patient.
			DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1, "14693006", "code_surgical_management");
			DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1, "172043006", "SNOMED", null, null);
		}

		public override void RemoveCustomPatientData()
		{
			// Clears histories first and then FTS, in the same order as AddCustomPatientData. Both
			// calls are keyed only on the patient.
			DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
			DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
		}

		public override string[] PatientNames
		{
			// Seven names, each written in "LAST ,FIRST" form with a space before the comma.
			get { return new[]{ "ABBOTT ,GLORIA",  "BENSON ,PAULINE", "CARVER ,HELEN", "DOYLE ,MAUREEN",
                    "ELLIS ,BEATRICE", "FOSTER ,IRIS",  "GRANT ,LOIS"}; }
		}

		public override string MeasureMatId
		{
			get
			{
				return "125";
			}
		}
	}
}
