/*
 * Holds QRDA measure test data. Problems and diagnoses are SNOMED, ICD-9 and ICD-10 codes,
 * procedures mix HCPCS and CPT-4 codes, and lab results are LOINC codes. NDC identifiers and
 * medications are set to null. No custom database rows are involved: AddCustomPatientData and
 * RemoveCustomPatientData have empty bodies, and CustomDataCodes is not overridden here. The
 * measure is identified by its GUID and MAT id, and the test patients by four names.
 */
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
	public class QRDAMeasureCMS182v2 : QRDAMeasureTester
	{
		[Test]
		public void Should_Contain_Appropriate_Codes_CustomData()
		{
		}


		/// <summary>
		/// No extra rows are written here, so RemoveCustomPatientData has nothing to undo.
		/// </summary>
		public override void AddCustomPatientData()
		{
         //NONE
		}

		public override void RemoveCustomPatientData()
		{
         //NONE
		}

		public override Guid MeasureId
		{
			// The GUID is parsed on every read, and a malformed literal would throw a
			// FormatException.
			get { return new Guid("40280381-3f77-75c9-013f-7b481cea02fd"); }
		}

		public override string[] NdcId
		{
			get { return null; }
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientProblems
		{
			get
			{
				// Three SNOMED entries, each with its own value set. The third value set is also
				// used by procedure 92920, and the second by both diagnoses below.
				return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "10273003", DisplayName = "Acute infarction of papillary muscle (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1001" } },
                  new CodingSystemCode() { Code = "1055001", DisplayName = "Stenosis of precerebral artery (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1003" } },
                  new CodingSystemCode() { Code = "11101003", DisplayName = "Percutaneous transluminal coronary angioplasty (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1010" } },
					};
			}
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] ActivePatientDiagnoses
		{
			get
			{
				// Both diagnoses, one ICD-9 and one ICD-10, share a single value set, the same one
				// given to problem 1055001 above.
				return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "411.0", DisplayName = "Postmyocardial infarction syndrome", CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1003" } },
                  new CodingSystemCode() { Code = "I20.0", DisplayName = "Unstable angina", CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1003" } },
					};
			}
		}

		public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientProcedures
		{
			get
			{
				// 99341 and 99201 carry identical DisplayName text and differ only in code and
				// value set. G0438 reuses the value set that the CMS125 data also gives it.
				return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "G0438", DisplayName = "ANNUAL WELLNESS VISIT; INCLUDES A PERSONALIZED PREVENTION PLAN", CodingSystem = CodingSystem.Hcpcs, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1240" } },
                  new CodingSystemCode() { Code = "33510", DisplayName = "Coronary artery bypass, vein only; single coronary venous graft", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1002" } },
                  new CodingSystemCode() { Code = "99341", DisplayName = "Home visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1016" } },
                  new CodingSystemCode() { Code = "99201", DisplayName = "Home visit for the evaluation and management of a new patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" } },
                  new CodingSystemCode() { Code = "99395", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1025" } },
                  new CodingSystemCode() { Code = "92920", DisplayName = "Percutaneous transluminal coronary angioplasty", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1010" } },
                  new CodingSystemCode() { Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1023" } },
					};
			}
		}

      public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientLabResults
		{
			get
			{
				// Five LOINC results, each tied to a different value set.
				return new CodingSystemCode[]
					{
                  new CodingSystemCode() { Code = "24331-1", DisplayName = "Lipid 1996 panel - Serum or Plasma", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1015" } },
                  new CodingSystemCode() { Code = "2085-9", DisplayName = "Cholesterol in HDL [Mass/volume] in Serum or Plasma", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1012" } },
							new CodingSystemCode() { Code = "13457-7", DisplayName = "Cholesterol in LDL [Mass/volume] in Serum or Plasma by calculation", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1248"}},
                  new CodingSystemCode() { Code = "2093-3", DisplayName = "Cholesterol [Mass/volume] in Serum or Plasma", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1013" } },
                  new CodingSystemCode() { Code = "12951-0", DisplayName = "Triglyceride [Mass/volume] in Serum or Plasma by calculation", CodingSystem = CodingSystem.Loinc, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.104.12.1014" } },
					};
			}
		}

      public override GalraNo.Interfaces.Common.CodingSystemCode[] PatientMedication
		{
			get
			{
				// Null, like NdcId, so no medication data is supplied for this measure.
				return null;
			}
		}

		public override string[] PatientNames
		{
			// Four names in "LAST ,FIRST" form.
			get { return new[] { "HOLT ,ARNOLD", "VANCE ,PETER", "CRANE ,WALTER", "DUNN ,OSCAR" }; }
		}

		public override string MeasureMatId
		{
			get { return "182"; }
		}
	}
}
