/*
 * Configures QRDAMeasureTester for measure "52" with the widest set of inputs among these testers.
 * It supplies diagnoses, problems, procedures, lab results, medications, a payer and three NdcId
 * strings, and tags each code with its coding system and value set ids. No custom patient data is
 * written or removed.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS52v2 : QRDAMeasureTester
    {
        protected Guid patientProcedureId;

        
        [Test()]
        public void Should_Contain_Appropriate_For_Measure_Codes()
        {
        }

        public override Guid MeasureId
        {
            get { return new Guid("40280381-3e93-d1af-013e-a49f8f204114"); }
        }

        /// <summary>
        /// Three 11-digit identifiers, kept as strings so that leading zeros, as in the second and
        /// third entries, are not lost.
        /// </summary>
        public override string[] NdcId
        {
            get { return new []
            {
                "63323087715",
                "00703279301",
                "00000010001"
            };}
        }

        /// <summary>
        /// The ICD-9 and ICD-10 codes share one value set id, so one set can span two coding
        /// systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "V08", DisplayName = "Asymptomatic human immunodeficiency virus [HIV] infection status", CodingSystem =  CodingSystem.Icd9,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" }},
new CodingSystemCode() {Code = "B20", DisplayName = "Human immunodeficiency virus [HIV] disease", CodingSystem =  CodingSystem.Icd10,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" }},
                }; 
            }
        }

        /// <summary>
        /// One SNOMED CT problem, in the same value set as the diagnoses.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "111880001", DisplayName = "Acute HIV infection (disorder)", CodingSystem =  CodingSystem.SnomedCt,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.120.12.1003" }}
                };            
            }
        }

        /// <summary>
        /// All three CPT-4 codes use the value set ending 1047, while CMS163v2 puts 99385 in the
        /// set ending 1023. Because value sets differ by measure, each tester must list its own.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "99385", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" }},
new CodingSystemCode() {Code = "99397", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 65 years and older", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" }},
new CodingSystemCode() {Code = "99386", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 40-64 years", CodingSystem =  CodingSystem.Cpt4,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.101.12.1047" }}
                };
            }
        }

        /// <summary>
        /// Two LOINC codes, each in a different value set.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "24467-3", DisplayName = "CD3+CD4+ (T4 helper) cells [#/volume] in Blood", CodingSystem =  CodingSystem.Loinc,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.121.12.1004" }},
new CodingSystemCode() {Code = "17822-8", DisplayName = "CD3+CD4+ (T4 helper) cells/100 cells in Body fluid", CodingSystem =  CodingSystem.Loinc,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.121.12.1005" }}
                };                
            }
        }

        /// <summary>
        /// Two RxNorm medication codes, each under its own value set id.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new[]
                {
new CodingSystemCode() {Code = "311282", DisplayName = "Leucovorin 10 MG/ML Injectable Solution", CodingSystem =  CodingSystem.RxNorm,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.196.12.1205" }},
new CodingSystemCode() {Code = "861597", DisplayName = "Pentamidine Isethionate 50 MG/ML Inhalant Solution", CodingSystem =  CodingSystem.RxNorm,ValueSetIds = new string[]{ "2.16.840.1.113883.3.464.1003.196.12.1076" }}
                };                
            }
        }

        /// <summary>
        /// One payer entry with Code "1". Unlike the other code lists, it leaves DisplayName unset.
        /// </summary>
        public override CodingSystemCode[] Payers
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode() {Code = "1", CodingSystem =  CodingSystem.PayerSop,ValueSetIds = new string[]{ "2.16.840.1.114222.4.11.3591" }}                
                };
            }
        }

        /// <summary>
        /// Empty because this measure writes no extra patient data, so RemoveCustomPatientData
        /// below has nothing to undo.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        public override void RemoveCustomPatientData()
        {
        }

        /// <summary>
        /// Four upper-case names written as surname, space, comma, given name, returned exactly as
        /// written.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                {
                    "HAMMOND ,LUCY", 
                    "ARNOLD ,DOROTHY",
                    "BALL ,JOAN",
                    "DANIEL ,NICOLE"
                };
            }
        }

        public override string MeasureMatId
        {
            get { return "52"; }
        }
    }
}
