/*
 * Sets up a QRDA test for measure 153 by overriding QRDAMeasureTester members. The properties
 * return fixed patient names, a measure GUID, an NDC id, and arrays of coded problems, diagnoses,
 * procedures, lab results and medications, each tagged with value set ids. AddCustomPatientData
 * writes two extra records through DBHelpers for patientPersonId and encounterId1, and
 * RemoveCustomPatientData clears the same two stores. The NUnit test walks CustomDataCodes and
 * uses XPath on the inherited qrdaDom to assert that each code appears in an entry with the
 * matching code system and value set id. The SNOMED code written to the procedure store is the one
 * CustomDataCodes lists, which ties the insert to the check.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QRDA;
using GalraNo.Interfaces.Contracts.Agents;
using GalraNo.Interfaces.UnitTest;
using System.ServiceModel;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// agentInfo, patientPersonId, encounterId1 and qrdaDom are used below but not declared in this
    /// class, so they come from QRDAMeasureTester.
    /// </summary>
    public class QRDAMeasureCMS153v2 : QRDAMeasureTester
    {

        /// <summary>
        /// Both records use patientPersonId and encounterId1, and RemoveCustomPatientData clears
        /// the same two stores by patient.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Inserts SNOMED code 472837007 into the procedure store. This is the exact code and
            // system that CustomDataCodes lists, so Should_Contain_Appropriate_Codes_CustomData
            // passes only if the agent carries this row into its output. Changing the code here
            // without changing CustomDataCodes makes that test fail.
            DBHelpers.AddProcToFtsMaster(this.agentInfo, patientPersonId, "0001", encounterId1, "472837007", "SNOMED", null, null);
            // Adds code 10745001 to the postpartum pregnancy history store. None of the code lists
            // in this class contain it, so no assertion here looks for it directly.
            DBHelpers.AddProcToOBpostpartPregHx(this.agentInfo, patientPersonId, "0001", encounterId1, "10745001");
        }

        /// <summary>
        /// Undoes AddCustomPatientData. Both clear calls take only agentInfo and patientPersonId,
        /// so the cleanup is keyed by patient rather than by encounter or code.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            DBHelpers.ClearFtsMaster(this.agentInfo, patientPersonId);
            DBHelpers.ClearOBpostpartPregHx(this.agentInfo, patientPersonId);
        }

        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null CustomDataCodes ends the test with no assertion at all. This class's override
            // returns a one-element array, so the guard does not trigger here.
            if (null == CustomDataCodes) return;

            // verify that the custom data codes are present in the appropriate places.
            foreach (CodingSystemCode code in CustomDataCodes)
            {
                // Each value set id gets its own assertion, so a code tagged with several ids
                // needs a matching node for every id in its array.
                foreach (string valueSetId in code.ValueSetIds) // if there is more than one match, it's considered a match
                {
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",code.Code,code.CodingSystem.Identifier,valueSetId)).Count,1,String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",code.Code,code.CodingSystem.Identifier,valueSetId));
                }
            }
        }

        /// <summary>
        /// The literal is parsed into a Guid on every read, so a malformed literal would throw
        /// FormatException at that read rather than earlier.
        /// </summary>
        public override Guid MeasureId { get { return new Guid("40280381-3d61-56a7-013e-5d4001866c09"); } }

        /// <summary>
        /// Holds one NDC string, and its trailing comment names the same drug as the single RxNorm
        /// entry in PatientMedication.
        /// </summary>
        public override string[] NdcId { get { return new string[] { "59762453701" }; } } // MEDROXYPROGESTERONE

        /// <summary>
        /// Every getter in this class builds a new array on each call, so a caller that modifies a
        /// returned array does not affect later reads. All eight problems are SNOMED CT codes with
        /// one value set id each, and each id also appears on two entries in
        /// ActivePatientDiagnoses. For example, 105629000 shares ...112.12.1003 with A74.89 and
        /// 079.88.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new CodingSystemCode[] 
                { 
                    new CodingSystemCode
                    { Code = "105629000", DisplayName = "Chlamydial infection (disorder)",CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.112.12.1003" }},
                    new CodingSystemCode
                    { Code = "10058006",DisplayName = "Spontaneous abortion with amniotic fluid embolism (disorder)", CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1012" } },
                    new CodingSystemCode
                    { Code = "129670002",DisplayName = "Herpetic cervicitis (disorder)",  CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.110.12.1049" } },
                    new CodingSystemCode
                    { Code = "54825009",DisplayName = "Acute gonorrhea of lower genitourinary tract (disorder)", CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.112.12.1001" } },
                    new CodingSystemCode
                    { Code = "91947003",DisplayName = "Asymptomatic human immunodeficiency virus infection (disorder)",CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.120.12.1003" } },
                    new CodingSystemCode
                    { Code = "109867008",DisplayName = "Follicular cervicitis (disorder)",CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.112.12.1004" } },
                    new CodingSystemCode
                    { Code = "103010005",DisplayName = "Headache associated with sexual activity (finding)",CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1006" } },
                    new CodingSystemCode
                    { Code = "76272004",DisplayName = "yphilis (disorder)",CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.112.12.1002" } }
                };
            }
        }

        /// <summary>
        /// Holds sixteen entries in eight ICD-9/ICD-10 pairs, and each pair shares its value set id
        /// with one SNOMED entry in ActivePatientProblems. That way each of those value sets is
        /// covered in all three code systems. For example, 098.0 (ICD-9), A54.00 (ICD-10) and
        /// SNOMED 54825009 all carry ...112.12.1001.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new CodingSystemCode[] 
                { 
                    new CodingSystemCode
                    { Code = "A74.89",DisplayName = "Other chlamydial diseases",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.112.12.1003" }}, 
                    new CodingSystemCode
                    { Code = "079.88",DisplayName = "Other specified chlamydial infection",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.112.12.1003" }}, 
                    new CodingSystemCode
                    { Code = "633.00",DisplayName = "Abdominal pregnancy without intrauterine pregnancy",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.111.12.1012" }}, 
                    new CodingSystemCode
                    { Code = "O00.1",DisplayName = "Tubal pregnancy",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1012" }}, 
                    new CodingSystemCode
                    { Code = "A60.03",DisplayName = "Herpesviral cervicitis",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.110.12.1049" }}, 
                    new CodingSystemCode
                    { Code = "054.10",DisplayName = "Genital herpes, unspecified",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.110.12.1049" }}, 
                    new CodingSystemCode
                    { Code = "098.0",DisplayName = "Gonococcal infection (acute) of lower genitourinary tract",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.112.12.1001" }}, 
                    new CodingSystemCode
                    { Code = "A54.00",DisplayName = "Gonococcal infection of lower genitourinary tract, unspecified",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.112.12.1001"}}, 
                    new CodingSystemCode
                    { Code = "042",DisplayName = "Human immunodeficiency virus [HIV] disease",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.120.12.1003" }}, 
                    new CodingSystemCode
                    { Code = "B20",DisplayName = "Human immunodeficiency virus [HIV] disease",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.120.12.1003"}}, 
                    new CodingSystemCode
                    { Code = "131.00",DisplayName = "Urogenital trichomoniasis, unspecified",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.112.12.1004" }}, 
                    new CodingSystemCode
                    { Code = "N72",DisplayName = "Inflammatory disease of cervix uteri",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.112.12.1004"}}, 
                    new CodingSystemCode
                    { Code = "078.11",DisplayName = "Condyloma acuminatum",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.111.12.1006" }}, 
                    new CodingSystemCode
                    { Code = "A63.0",DisplayName = "Anogenital (venereal) warts",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.111.12.1006"}}, 
                    new CodingSystemCode
                    { Code = "090.0",DisplayName = "Anogenital (venereal) warts",CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.112.12.1002" }}, 
                    new CodingSystemCode
                    { Code = "A50.09",DisplayName = "Other early congenital syphilis, symptomatic",CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] {"2.16.840.1.113883.3.464.1003.112.12.1002"}} 
                };
            }
        }

        /// <summary>
        /// Holds nine CPT-4 entries plus one HCPCS entry (S4981). 11976 and S4981 share value set
        /// ...111.12.1010, which is also the value set of the SNOMED code in CustomDataCodes, so
        /// three codes from three systems carry it. The comma after the last element is legal in a
        /// C# array initializer.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new CodingSystemCode[] 
                {   
                    new CodingSystemCode
                    {
                        Code = "59400",
                        DisplayName = "Routine obstetric care including antepartum care, vaginal delivery (with or without episiotomy, and/or forceps) and postpartum care",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1015" }
                    },  
                    new CodingSystemCode
                    {
                        Code = "99341",
                        DisplayName = "Home visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; and Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low severity. Typically, 20 minutes are spent face-to-face with the patient and/or family.",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1016" }
                    },  
                    new CodingSystemCode
                    {
                        Code = "99201",
                        DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: A problem focused history; A problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are self limited or minor. Typically, 10 minutes are spent face-to-face with the patient and/or family.",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1001" }
                    },  
                    new CodingSystemCode
                    {
                        Code = "99394",
                        DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; adolescent (age 12 through 17 years)",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1024" }
                    },   
                    new CodingSystemCode
                    {
                        Code = "99395",
                        DisplayName = "PREV VISIT, EST, AGE 18-39",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1025" }
                    },   
                    new CodingSystemCode
                    {
                        Code = "99385",
                        DisplayName = "Initial comprehensive preventive medicine evaluation and management, EST, AGE 18-39",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1023" }
                    },   
                    new CodingSystemCode
                    {
                        Code = "99384",
                        DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; adolescent (age 12 through 17 years)",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.101.12.1022" }
                    },   
                    new CodingSystemCode
                    {
                        Code = "58970",
                        DisplayName = "Follicle puncture for oocyte retrieval, any method",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1009" }
                    },   
                    new CodingSystemCode
                    {
                        Code = "11976",
                        DisplayName = "Removal, implantable contraceptive capsules",
                        CodingSystem = CodingSystem.Cpt4,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1010" }
                    },   
                    new CodingSystemCode
                    {
                        Code = "S4981",
                        DisplayName = "INSERTION OF LEVONORGESTREL-RELEASING INTRAUTERINE SYSTEM",
                        CodingSystem = CodingSystem.Hcpcs,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1010" }
                    },   
                };
            }
        }

        /// <summary>
        /// Holds six LOINC entries, and no two share a value set id.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new CodingSystemCode[] 
                { 
                    new CodingSystemCode
                    {
                        Code = "13217-5",
                        DisplayName = "Chlamydia trachomatis B Ab [Units/volume] in Serum",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.110.12.1052" }                     
                    },     
                    new CodingSystemCode
                    {
                        Code = "14335-4",
                        DisplayName = "Optical density of Amniotic fluid by Spectrophotometry",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1007" }                   
                    },    
                    new CodingSystemCode
                    {
                        Code = "10705-2",
                        DisplayName = "Human papilloma virus Ag [Presence] in Tissue by Immune stain",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.110.12.1051" }
                    },   
                    new CodingSystemCode
                    {
                        Code = "33717-0",
                        DisplayName = "Cytology Cervical or vaginal smear or scraping study",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.108.12.1017" }
                    },                 
                    new CodingSystemCode
                    {
                        Code = "19080-1",
                        DisplayName = "Choriogonadotropin [Units/volume] in Serum or Plasma",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1011" }
                    },                      
                    new CodingSystemCode
                    {
                        Code = "24536-5",
                        DisplayName = "Acromioclavicular Joint X-ray",
                        CodingSystem = CodingSystem.Loinc,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.198.12.1034" }
                    }  
                };
            }
        }

        /// <summary>
        /// Holds one RxNorm entry, which names the same drug as the comment on NdcId.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new CodingSystemCode[] 
                { 
                    new CodingSystemCode
                    {
                        Code = "1000126",
                        DisplayName = "medroxyprogesterone acetate 150 MG/ML Injectable Suspension",
                        CodingSystem = CodingSystem.RxNorm,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.196.12.1080" }
                    }
                };
            }
        }

        /// <summary>
        /// Holds seven name strings, each written with a space before the comma and none after it.
        /// </summary>
        public override string[] PatientNames { get { return new string[] { "Quillby ,Marlo",  "Dovecote ,Renny", "Dovecote ,Tamsin", "Hartwell ,Pim", "Vantreese ,Corra", "Ellery ,Brisa", "Stowbridge ,Lenna" }; } }

        /// <summary>
        /// Holds codes that no other list here carries and that AddCustomPatientData writes
        /// straight into the database. Should_Contain_Appropriate_Codes_CustomData checks each of
        /// them in the output.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new CodingSystemCode[] 
                {
                     new CodingSystemCode
                    {
                        Code = "472837007",
                        DisplayName = "Insertion of hormone releasing intrauterine contraceptive device (procedure)",
                        CodingSystem = CodingSystem.SnomedCt,
                        ValueSetIds = new string[] { "2.16.840.1.113883.3.464.1003.111.12.1010" }
                    }

                };
            }
        }

        /// <summary>
        /// Matches the number in the class name.
        /// </summary>
        public override string MeasureMatId { get { return "153"; } }
    }

}
