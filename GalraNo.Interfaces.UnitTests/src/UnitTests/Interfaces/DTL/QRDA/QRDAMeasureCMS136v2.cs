/*
 * Describes one quality measure to the shared QRDAMeasureTester harness by overriding its data
 * members: an NDC id, diagnosis, problem, procedure and medication codes, the expected patient
 * names, and the measure's Guid and numeric id. Every code property builds a fresh array on each
 * read, so no caller can change what a later read returns. AddCustomPatientData uses the inherited
 * agentInfo, patientPersonId and encounterId1 to write one extra SNOMED-coded procedure row
 * through DBHelpers.AddProcToFtsMaster. RemoveCustomPatientData calls DBHelpers.ClearFtsMaster for
 * the same patient. The single test searches the agent's QRDA output in qrdaDom for custom codes,
 * but CustomDataCodes is null here, so it returns without asserting anything.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Xml.XPath;
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.AgentTests;
using NUnit.Framework;
using Encounter = GalraNo.Interfaces.Common.Encounter;
using Provider = GalraNo.Interfaces.Common.Provider;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// cms136v2: Use of High-Risk Medications in the Elderly
    /// https://ecqi.healthit.gov/ecqm/measures/cms136v2 
    /// </summary>
    [SuppressMessage("ReSharper", "InconsistentNaming")]
    public class QRDAMeasureCMS136v2 : QRDAMeasureTester
    {
        /// <summary>
        /// A single NDC identifier, returned as a new one-element array each time it is read.
        /// </summary>
        public override string[] NdcId { get { return new [] {"00591588401"}; } }
        /// <summary>
        /// Six ICD codes that form three ICD-9/ICD-10 pairs, and both codes in a pair carry the
        /// same value set id. Each of these three value sets is also used by exactly one SNOMED
        /// code in ActivePatientProblems, so every value set is covered in three code systems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new [] {
                    new CodingSystemCode () {Code="290.10", DisplayName="Presenile dementia, uncomplicated", CodingSystem = CodingSystem.Icd9, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.105.12.1004"}},
                    new CodingSystemCode () {Code="F32.0", DisplayName="Major depressive disorder, single episode, mild", CodingSystem = CodingSystem.Icd10, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.105.12.1004"}},
                    new CodingSystemCode () {Code="G47.419", DisplayName="Narcolepsy in conditions classified elsewhere with cataplexy", CodingSystem = CodingSystem.Icd10, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.114.12.1011"}},
                    new CodingSystemCode () {Code="347.00", DisplayName="Narcolepsy, without cataplexy", CodingSystem = CodingSystem.Icd9, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.114.12.1011"}},
                    new CodingSystemCode () {Code="291.0", DisplayName="Alcohol withdrawal delirium", CodingSystem = CodingSystem.Icd9, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.106.12.1004"}},
                    new CodingSystemCode () {Code="F10.959", DisplayName="Alcohol use, unspecified with alcohol-induced psychotic disorder, unspecifie", CodingSystem = CodingSystem.Icd10, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.106.12.1004"}},
                };
            }
        }

        /// <summary>
        /// Three SNOMED CT codes, one for each value set in ActivePatientDiagnoses, listed in the
        /// same value-set order as those pairs.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new [] {
                    new CodingSystemCode () {Code="10007009", DisplayName="Coffin-Siris syndrome (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.105.12.1004"}},
                    new CodingSystemCode () {Code="193042000", DisplayName="Cataplexy and narcolepsy (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.114.12.1011"}},
                    new CodingSystemCode () {Code="110281001", DisplayName="Chronic drug abuse (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.106.12.1004"}},
                };
            }
        }

        /// <summary>
        /// Fifteen CPT-4 codes, each tagged with a different value set id, so a code missing from
        /// the output points to exactly one value set. The 99217 display name holds the characters
        /// &amp;quot; literally, because a C# string literal does not decode XML entities.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new [] {
                    new CodingSystemCode () {Code="90804", DisplayName="Individual psychotherapy, insight oriented, behavior modifying and/or supportive, in an office or outpatient facility, approximately 20 to 30 minutes face-to-face with the patient;", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1054"}},
                    new CodingSystemCode () {Code="99217", DisplayName="Observation care discharge day management (This code is to be utilized to report all services provided to a patient on discharge from &quot;observation status&quot; if the discharge is on other than the initial date of &quot;observation status.&quot; To report services to a patient designated as &quot;observation status&quot; or &quot;inpatient status&quot; and discharged on the same date, use the codes for Observation or Inpatient Care Services [including Admission and Discharge Services, 99234-99236 as appropriate.])", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1039"}},
                    new CodingSystemCode () {Code="99345", DisplayName="HOME VISIT, NEW PATIENT.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1016"}},
                    new CodingSystemCode () {Code="99218", DisplayName="Initial observation care, per day, for the evaluation and management of a patient", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1002"}},
                    new CodingSystemCode () {Code="99202", DisplayName="Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1001"}},
                    new CodingSystemCode () {Code="99245", DisplayName="Office consultation for a new or established patient, which requires these 3 key components: A comprehensive history; A comprehensive examination; and Medical decision making of high complexity. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of moderate to high severity. Typically, 80 minutes are spent face-to-face with the patient and/or family.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1008"}},
                    new CodingSystemCode () {Code="99391", DisplayName="Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; infant (age younger than 1 year)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1024"}},
                    new CodingSystemCode () {Code="99412", DisplayName="Preventive medicine counseling and/or risk factor reduction intervention(s) provided to individuals in a group setting (separate procedure); approximately 60 minutes", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1027"}},
                    new CodingSystemCode () {Code="99404", DisplayName="Preventive medicine counseling and/or risk factor reduction intervention(s) provided to an individual (separate procedure); approximately 60 minutes", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1026"}},
                    new CodingSystemCode () {Code="99384", DisplayName="Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; adolescent (age 12 through 17 years)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1022"}},
                    new CodingSystemCode () {Code="90791", DisplayName="Psychiatric diagnostic evaluation", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.526.3.1492"}},
                    new CodingSystemCode () {Code="90832", DisplayName="Psychotherapy, 30 minutes with patient and/or family member", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.526.3.1496"}},
                    new CodingSystemCode () {Code="90816", DisplayName="Individual psychotherapy, insight oriented, behavior modifying and/or supportive, in an inpatient hospital, partial hospital or residential care setting, approximately 20 to 30 minutes face-to-face with the patient;", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1055"}},
                    new CodingSystemCode () {Code="99441", DisplayName="Telephone evaluation and management service by a physician or other qualified health care professional who may report evaluation and management services provided to an established patient, parent, or guardian not originating from a related E/M service provided within the previous 7 days nor leading to an E/M service or procedure within the next 24 hours or soonest available appointment; 5-10 minutes of medical discussion", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1031"}},
                    new CodingSystemCode () {Code="98966", DisplayName="Telephone assessment and management service provided by a qualified nonphysician health care professional to an established patient, parent, or guardian not originating from a related assessment and management service provided within the previous 7 days nor leading to an assessment and management service or procedure within the next 24 hours or soonest available appointment; 5-10 minutes of medical discussion", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.101.12.1053"}},
                };
            }
        }

        /// <summary>
        /// For these lists made up of mixed code types,
        /// SNOMED
        /// RXNORM
        /// ICD-10
        /// ICD-9
        /// There is generally one for each code type
        /// But the valueset is the same for both.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            // Holds one RxNorm code with its own value set id, which no other list in this class
            // uses.
            get
            {
                return new [] {
                    new CodingSystemCode () {Code="1091392", DisplayName="Methylphenidate Hydrochloride 20 MG Oral Tablet", CodingSystem = CodingSystem.RxNorm, ValueSetIds = new []{"2.16.840.1.113883.3.464.1003.196.12.1171"}},
                };
            }
        }

        public override CodingSystemCode[] CustomDataCodes
        {
            // Returns null rather than an empty array. Should_Contain_Appropriate_Codes_CustomData
            // checks for null and returns early. An empty array would also pass, but only after
            // entering an empty loop.
            get { return null; }
        }

        /// <summary>
        /// Numbers full names to match the subtests generated within the test DLLs.
        /// Just in case, we need to order these to match the assignments
        /// </summary>
        public override string[] PatientNames
        {
            // Five names in alphabetical order by surname, each written as surname, space, comma,
            // given name, with no space after the comma. Keep that exact spacing and order when
            // adding entries.
            get
            {
                return new[]
                {
                    "Atkins ,Ramon",
                    "Frazier ,Nora",
                    "Marshall ,Carole",
                    "Schneider ,Marcus",
                    "Wheeler ,Edwin"
                };
            }
        }

        /// <summary>
        /// Use to construct the folder location where to look for this measure
        /// </summary>
        public override Guid MeasureId
        {
            // new Guid(string) parses this literal on every read. A malformed literal would throw
            // FormatException at run time, not at compile time.
            get { return new Guid("40280381-3d61-56a7-013e-62e052273699"); }
        }

        public override string MeasureMatId
        {
            // The measure number is kept as a string and matches the digits in the class name.
            get { return "136"; }
        }

        /// <summary>
        /// Any custom data we'd like to enter into this.
        /// We included a lot of data with the denominator, but this will make finding it easier.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Add a problem to a patient record, that matches its associated procedure and the "Procedures Performed" measure assertion assigned to the patient
            DBHelpers.AddProcToFtsMaster(agentInfo,
                                         patientPersonId,
                                         "0001",
                                         encounterId1,
                                         "255327002",
                                         "SNOMED");
        }

        public override void RemoveCustomPatientData()
        {
            // Takes only the agent and the patient, with no encounter or code, unlike the
            // AddProcToFtsMaster call in AddCustomPatientData.
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
        }

        /// <summary>
        /// An NUnit test with no setup of its own; it reads whatever the inherited qrdaDom holds
        /// when it runs.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Because CustomDataCodes is always null in this class, this branch is always taken
            // and the test passes with zero assertions.
            if (CustomDataCodes == null)
            {
                return;
            }
            // Makes one assertion per value set id of each code, so a code tagged with two value
            // sets must appear once under each of them.
            foreach (var c in this.CustomDataCodes)
            {
                // The XPath looks at any depth under every section entry for an element whose code
                // and codeSystem attributes match and whose attribute named exactly sdtc:valueSet
                // equals the id. name() compares the prefixed name as text, so the output must use
                // the sdtc prefix. GreaterOrEqual against 1 passes on one match or more, so
                // duplicates are accepted. Example: Code "X", Identifier "Y" and vsid "Z" give
                // ...[@code='X' and @codeSystem='Y' and @*[name()='sdtc:valueSet']='Z'].
                foreach(var vsid in c.ValueSetIds)
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(
                        string.Format(
                            "/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                            c.Code,
                            c.CodingSystem.Identifier,
                            vsid)).Count,
                        1,
                        string.Format(
                            "Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                            c.Code,
                            c.CodingSystem.Identifier,
                            vsid));
            }
        }
    }
}
