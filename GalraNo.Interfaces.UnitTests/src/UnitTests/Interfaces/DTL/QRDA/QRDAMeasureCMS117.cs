/*
 * Sets up and checks test data for measure "117" on top of QRDAMeasureTester. AddCustomPatientData
 * inserts 23 immunization orders for the base class's patient and encounter and keeps each
 * returned id in a field. RemoveCustomPatientData reads those same fields to delete the rows, so
 * it only removes what an earlier Add call created. The overridden properties return fixed code
 * lists (diagnoses, problems, procedures, lab results, custom data), patient names and measure
 * identifiers. The one test here reads CustomDataCodes and asserts that each code/value-set pair
 * appears at least once in qrdaDom, the generated document held by the base class.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.ServerRuntime;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Holds no logic beyond data: each override either feeds records into the database through
    /// DBHelpers or returns constant code lists and identifiers. The only assertions it adds are in
    /// Should_Contain_Appropriate_Codes_CustomData.
    /// </summary>
    public class QRDAMeasureCMS117 : QRDAMeasureTester
    {
        /// <summary>
        /// Each field keeps the Guid returned by one AddImmunizationOrderVaccine call so that
        /// RemoveCustomPatientData can pass the same id back when deleting. A new order needs three
        /// edits: a field here, an Add call that assigns it, and a Remove call that reads it.
        /// </summary>
        Guid _immunizationOrderId;
        Guid _immunizationOrderId1;
        Guid _immunizationOrderId2;
        Guid _immunizationOrderId3;
        Guid _immunizationOrderId4;
        Guid _immunizationOrderId5;
        Guid _immunizationOrderId6;
        Guid _immunizationOrderId7;
        Guid _immunizationOrderId8;
        Guid _immunizationOrderId9;
        Guid _immunizationOrderId10;
        Guid _immunizationOrderId11;
        Guid _immunizationOrderId12;
        Guid _immunizationOrderId13;
        Guid _immunizationOrderId14;
        Guid _immunizationOrderId16;
        Guid _immunizationOrderId17;
        Guid _immunizationOrderId18;
        Guid _immunizationOrderId19;
        Guid _immunizationOrderId20;
        Guid _immunizationOrderId21;
        Guid _immunizationOrderId22;
        Guid _immunizationOrderId23;

        /// <summary>
        /// Inserts one immunization order per call, all for patientPersonId under encounterId1,
        /// through agentInfo. The integer is the vaccine code stored on the order, and the string
        /// is its display text.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // The first six calls use the codes 106, 50, 104, 110, 141 and 33, which match the
            // Code values of the six CustomDataCodes entries. Those six are the orders the
            // custom-data test looks for in the output.
            _immunizationOrderId = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 106, "diphtheria, tetanus toxoids and acellular pertussis vaccine, 5 pertussis antigens");
            _immunizationOrderId1 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 50, "DTaP-Haemophilus influenzae type b conjugate vaccine");
            _immunizationOrderId2 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 104, "hepatitis A and hepatitis B vaccine");
            _immunizationOrderId3 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 110, "DTaP-hepatitis B and poliovirus vaccine");
            _immunizationOrderId4 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 141, "Influenza, seasonal, injectable");
            _immunizationOrderId5 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 33,  "pneumococcal polysaccharide vaccine, 23 valent");
            // Orders from here down have codes with no entry in CustomDataCodes. The test in this
            // file does not search for them; they only add further immunization records to the
            // patient.
            _immunizationOrderId6 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 3, "measles, mumps and rubella virus vaccine");
            _immunizationOrderId7 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 94, "measles, mumps, rubella, and varicella virus vaccine");
            _immunizationOrderId8 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 116, "rotavirus, live, pentavalent vaccine");
            _immunizationOrderId9 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 120, "diphtheria, tetanus toxoids and acellular pertussis vaccine, Haemophilus influenzae type b conjugate, and poliovirus vaccine, inactivated (DTaP-Hib-IPV)");
            _immunizationOrderId10 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 130, "Diphtheria, tetanus toxoids and acellular pertussis vaccine, and poliovirus vaccine, inactivated");
            _immunizationOrderId11 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 20, "DTaP-Haemophilus influenzae type b conjugate vaccine");
            _immunizationOrderId12 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 119, "DTaP-Haemophilus influenzae type b conjugate vaccinerotavirus, live, monovalent vaccine");
            _immunizationOrderId13 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 21, "varicella virus vaccine");
            _immunizationOrderId14 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 48, "Haemophilus influenzae type b vaccine, PRP-T conjugate");
            _immunizationOrderId16 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 49, "Haemophilus influenzae type b vaccine, PRP-OMP conjugate");
            _immunizationOrderId17 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 111, "influenza virus vaccine, live, attenuated, for intranasal use");
            // This call assigns _immunizationOrderId19 before the next line assigns
            // _immunizationOrderId18. Only the field each id lands in matters, because removal
            // reads fields by name and not by insertion order.
            _immunizationOrderId19 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 51, "Haemophilus influenzae type b conjugate and Hepatitis B vaccine");
            _immunizationOrderId18 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 140, "Influenza, seasonal, injectable, preservative free");
            _immunizationOrderId20 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 83, "hepatitis A vaccine, pediatric/adolescent dosage, 2 dose schedule");
            _immunizationOrderId21 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 8, "hepatitis B vaccine, pediatric or pediatric/adolescent dosage");
            _immunizationOrderId22 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 44, "hepatitis B vaccine, dialysis patient dosage");
            _immunizationOrderId23 = DBHelpers.AddImmunizationOrderVaccine(agentInfo, patientPersonId, encounterId1, 10, "poliovirus vaccine, inactivated");
        }

        /// <summary>
        /// Deletes every order created in AddCustomPatientData, one call per saved id. An order
        /// added there without a matching line here stays in the database after the run.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            // Each removal uses the id captured at insert time, so the Add step must have run
            // first for these calls to target the inserted rows.
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId1);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId2);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId3);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId4);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId5);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId6);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId7);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId8);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId9);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId10);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId11);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId12);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId13);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId14);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId16);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId17);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId18);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId19);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId20);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId21);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId22);
            DBHelpers.RemoveImmunizationOrderVaccine(agentInfo, _immunizationOrderId23);
        }

        /// <summary>
        /// Checks that the generated document carries each custom vaccine code tagged with its code
        /// system and value set. The outer loop covers codes and the inner loop covers value sets,
        /// so there is one assertion per code/value-set pair.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // Returns without asserting anything when CustomDataCodes is null, so the test passes
            // silently rather than throwing in the foreach below.
            if (CustomDataCodes == null)
                return;

            // CustomDataCodes builds a new array on every read. This loop iterates the one array
            // fetched at its start.
            foreach (CodingSystemCode code in CustomDataCodes)
            {
                // A code carrying several value set ids is searched for once per id. Every entry
                // in this file carries exactly one, so there are six searches in total.
                foreach (string valueSetId in code.ValueSetIds)
                {
                    // Builds an XPath that matches any element at any depth under a section entry
                    // whose code, codeSystem and sdtc:valueSet attributes all equal the given
                    // values. For the first entry it looks for code='106', the Cvx_CCDA identifier
                    // as codeSystem, and the value set ending in 1214. The valueSet attribute is
                    // matched with name() on its prefixed name, so it is found only when the
                    // document writes it with the prefix sdtc.
                    string xpath = string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", code.Code,code.CodingSystem.Identifier, valueSetId);
                    // Passes when at least one node matches, so repeated occurrences are also
                    // accepted. The failure message names the code, code system and value set that
                    // were missing.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(xpath).Count, 1, string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", code.Code, code.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        /// <summary>
        /// Returns diagnoses as pairs of one Icd9 and one Icd10 code sharing a value set id, for
        /// example "279.00" and "D80.0" both under the value set ending 120.12.1001. One exception
        /// is the hepatitis B pair, which lists the Icd10 code "B16.1" before the Icd9 code
        /// "V02.61".
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                // A new array and new CodingSystemCode objects are built on each get, so changes a
                // caller makes to the result do not affect later reads.
                return new[]
                {
                    new CodingSystemCode{Code = "279.00", DisplayName = "Hypogammaglobulinemia, unspecified", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.120.12.1001"}},
                    new CodingSystemCode{Code = "D80.0", DisplayName = "Hereditary hypogammaglobulinemia", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.120.12.1001"}},
                    new CodingSystemCode{Code = "323.51", DisplayName = "Encephalitis and encephalomyelitis following immunization procedures", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.114.12.1007"}},
                    new CodingSystemCode{Code = "G04.01", DisplayName = "Postinfectious acute disseminated encephalitis and encephalomyelitis (postinfectious ADEM)", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.114.12.1007"}},
                    new CodingSystemCode{Code = "V08", DisplayName = "Asymptomatic human immunodeficiency virus [HIV] infection status", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.120.12.1003"}},
                    new CodingSystemCode{Code = "B20", DisplayName = "Human immunodeficiency virus [HIV] disease", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.120.12.1003"}},
                    new CodingSystemCode{Code = "070.1", DisplayName = "Viral hepatitis A without mention of hepatic coma", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1024"}},
                    new CodingSystemCode{Code = "B15.0", DisplayName = "Hepatitis A with hepatic coma", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1024"}},
                    new CodingSystemCode{Code = "B16.1", DisplayName = "Acute hepatitis B with delta-agent without hepatic coma", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1025"}},
                    new CodingSystemCode{Code = "V02.61", DisplayName = "Hepatitis B carrier", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1025"}},
                    new CodingSystemCode{Code = "200.00", DisplayName = "Reticulosarcoma, unspecified site, extranodal and solid organ sites", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.108.12.1021"}},
                    new CodingSystemCode{Code = "C81.00", DisplayName = "Nodular lymphocyte predominant Hodgkin lymphoma, unspecified site", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.108.12.1021"}},
                    new CodingSystemCode{Code = "055.71", DisplayName = "Measles keratoconjunctivitis", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1053"}},
                    new CodingSystemCode{Code = "B05.0", DisplayName = "Measles complicated by encephalitis", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1053"}},
                    new CodingSystemCode{Code = "072.0", DisplayName = "Mumps orchitis", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1032"}},
                    new CodingSystemCode{Code = "B26.0", DisplayName = "Mumps orchitis", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1032"}},
                    new CodingSystemCode{Code = "056.00", DisplayName = "Rubella with unspecified neurological complication", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1037"}},
                    new CodingSystemCode{Code = "B06.02", DisplayName = "Rubella meningitis", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1037"}},
                    new CodingSystemCode{Code = "052.0", DisplayName = "Postvaricella encephalitis", CodingSystem = CodingSystem.Icd9, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1039"}},
                    new CodingSystemCode{Code = "B01.0", DisplayName = "Varicella meningitis", CodingSystem = CodingSystem.Icd10, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1039"}},
                };
            }
        }

        /// <summary>
        /// Returns problems coded only in SnomedCt, each with a single value set id. Several of
        /// these reuse value set ids from ActivePatientDiagnoses. For example, "276628009" shares
        /// the id ending 120.12.1001 with "279.00", so one value set is covered by both a diagnosis
        /// and a problem.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                // Built anew on each read, like the other lists. The entries from "34015007"
                // through "292925004" use value set ids in the 199.12 range, and the rest reuse
                // the 108, 110, 114 and 120 ranges seen among the diagnoses.
                return new[]
                {
                    new CodingSystemCode{Code = "34015007", DisplayName = "Bakers' asthma (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1032"}},
                    new CodingSystemCode{Code = "219084006", DisplayName = "Adverse reaction to tetanus vaccine (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1031"}},
                    new CodingSystemCode{Code = "293127000", DisplayName = "Haemophilus influenzae Type B vaccine adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1030"}},
                    new CodingSystemCode{Code = "293126009", DisplayName = "Hepatitis A vaccine adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1026"}},
                    new CodingSystemCode{Code = "293110008", DisplayName = "Hepatitis B vaccine adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1029"}},
                    new CodingSystemCode{Code = "293117006", DisplayName = "Poliomyelitis vaccine adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1023"}},
                    new CodingSystemCode{Code = "420113004", DisplayName = "Influenza virus vaccine adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1022"}},
                    new CodingSystemCode{Code = "292927007", DisplayName = "Neomycin adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1024"}},
                    new CodingSystemCode{Code = "293116002", DisplayName = "Pneumococcal vaccine adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1027"}},
                    new CodingSystemCode{Code = "292992006", DisplayName = "Polymyxin B adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1025"}},
                    new CodingSystemCode{Code = "428331000124103", DisplayName = "Anaphylaxis due to rotavirus vaccine (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1021"}},
                    new CodingSystemCode{Code = "292925004", DisplayName = "Streptomycin adverse reaction (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.199.12.1028"}},
                    new CodingSystemCode{Code = "276628009", DisplayName = "Chloramphenicol-induced neutropenia (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.120.12.1001"}},
                    new CodingSystemCode{Code = "192704009", DisplayName = "Post-immunization encephalitis (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.114.12.1007"}},
                    new CodingSystemCode{Code = "111880001", DisplayName = "Acute HIV infection (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.120.12.1003"}},
                    new CodingSystemCode{Code = "111879004", DisplayName = "Viral hepatitis A without hepatic coma (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1024"}},
                    new CodingSystemCode{Code = "76795007", DisplayName = "Acute type B viral hepatitis (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1025"}},
                    new CodingSystemCode{Code = "396456003", DisplayName = "Diphtheria, acellular pertussis, hepatitis B and inactivated polio vaccination (procedure)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1042"}},
                    new CodingSystemCode{Code = "109962001", DisplayName = "Diffuse non-Hodgkin's lymphoma (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.108.12.1021"}},
                    new CodingSystemCode{Code = "111873003", DisplayName = "Measles without complication (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1053"}},
                    new CodingSystemCode{Code = "89764009", DisplayName = "Mumps arthritis (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1032"}},
                    new CodingSystemCode{Code = "36653000", DisplayName = "Rubella (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1037"}},
                    new CodingSystemCode{Code = "10491005", DisplayName = "Herpes zoster with meningitis (disorder)", CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1039"}},
                };
            }
        }

        /// <summary>
        /// Returns procedures coded only in Cpt4. The list mixes vaccine administrations with visit
        /// codes such as "99345", "99202", "99391" and "99384", each carrying its own value set id.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                // The code "90698" is listed twice, first under the value set ending 110.12.1022
                // and again under the one ending 110.12.1045, with display text that differs only
                // by a trailing period.
                return new[]
                {
                    new CodingSystemCode{Code = "90698", DisplayName = "Diphtheria, tetanus toxoids, acellular pertussis vaccine, haemophilus influenza Type B, and poliovirus vaccine, inactivated (DTaP - Hib - IPV), for intramuscular use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1022"}},
                    new CodingSystemCode{Code = "90645", DisplayName = "Hemophilus influenza b vaccine (Hib), HbOC conjugate (4 dose schedule), for intramuscular use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1043"}},
                    new CodingSystemCode{Code = "90633", DisplayName = "Hepatitis A vaccine, pediatric/adolescent dosage-2 dose schedule, for intramuscular use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1041"}},
                    new CodingSystemCode{Code = "90723", DisplayName = "Diphtheria, tetanus toxoids, acellular pertussis vaccine, Hepatitis B, and poliovirus vaccine, inactivated (DtaP-HepB-IPV), for intramuscular use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1042"}},
                    new CodingSystemCode{Code = "99345", DisplayName = "HOME VISIT, NEW PATIENT.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.101.12.1016"}},
                    new CodingSystemCode{Code = "90698", DisplayName = "Diphtheria, tetanus toxoids, acellular pertussis vaccine, haemophilus influenza Type B, and poliovirus vaccine, inactivated (DTaP - Hib - IPV), for intramuscular use.", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1045"}},
                    new CodingSystemCode{Code = "90655", DisplayName = "Influenza virus vaccine, trivalent, split virus, preservative free, when administered to children 6-35 months of age, for intramuscular use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1044"}},
                    new CodingSystemCode{Code = "99202", DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient, which requires these 3 key components: An expanded problem focused history; An expanded problem focused examination; Straightforward medical decision making. Counseling and/or coordination of care with other physicians, other qualified health care professionals, or agencies are provided consistent with the nature of the problem(s) and the patient's and/or family's needs. Usually, the presenting problem(s) are of low to moderate severity. Typically, 20 minutes are spent face-to-face with the patient and/or family", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.101.12.1001"}},
                    new CodingSystemCode{Code = "90669", DisplayName = "Pneumococcal conjugate vaccine, 7 valent, for intramuscular use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1046"}},
                    new CodingSystemCode{Code = "99391", DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; infant (age younger than 1 year)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.101.12.1024"}},
                    new CodingSystemCode{Code = "99384", DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; adolescent (age 12 through 17 years)", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.101.12.1022"}},
                    new CodingSystemCode{Code = "90669", DisplayName = "Pneumococcal conjugate vaccine, 7 valent, for intramuscular use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1046"}},
                    new CodingSystemCode{Code = "90680", DisplayName = "Rotavirus vaccine, pentavalent, 3 dose schedule, live, for oral use", CodingSystem = CodingSystem.Cpt4, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.110.12.1047"}},
                };
            }
        }

        /// <summary>
        /// Returns four lab result codes, all in Loinc, each under a different value set id in the
        /// 198.12 range.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                // The array is created on each call. Adding a result means appending one
                // CodingSystemCode with its Code, DisplayName, CodingSystem and ValueSetIds set.
                return new[]
                {
                    new CodingSystemCode{Code = "22312-3", DisplayName = "Hepatitis A virus Ab [Units/volume] in Serum", CodingSystem = CodingSystem.Loinc, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.198.12.1033"}},
                    new CodingSystemCode{Code = "32019-2", DisplayName = "Hepatitis B Antigen Test", CodingSystem = CodingSystem.Loinc, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.198.12.1031"}},
                    new CodingSystemCode{Code = "21401-5", DisplayName = "Mumps virus IgG Ab [Titer] in Cerebral spinal fluid by Immunofluorescence", CodingSystem = CodingSystem.Loinc, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.198.12.1028"}},
                    new CodingSystemCode{Code = "21592-1", DisplayName = "Varicella zoster virus Ab [Titer] in Cerebral spinal fluid", CodingSystem = CodingSystem.Loinc, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.198.12.1032"}},
                };
            }
        }

        /// <summary>
        /// Lists the codes that Should_Contain_Appropriate_Codes_CustomData searches for, all in
        /// Cvx_CCDA. Each Code string must equal the integer passed in AddCustomPatientData: 106
        /// there pairs with "106" here, because the XPath compares the code attribute as text.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                // Six entries, each matching one of the first six orders in both code and display
                // text. Each value set id falls in the 196.12.121x to 196.12.1221 range, and a
                // code's match in the output must carry exactly this id.
                return new[]
                {
                    new CodingSystemCode{Code = "106", DisplayName = "diphtheria, tetanus toxoids and acellular pertussis vaccine, 5 pertussis antigens", CodingSystem = CodingSystem.Cvx_CCDA, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.196.12.1214"}},
                    new CodingSystemCode{Code = "50", DisplayName = "DTaP-Haemophilus influenzae type b conjugate vaccine", CodingSystem = CodingSystem.Cvx_CCDA, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.196.12.1217"}},
                    new CodingSystemCode{Code = "104", DisplayName = "hepatitis A and hepatitis B vaccine", CodingSystem = CodingSystem.Cvx_CCDA, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.196.12.1215"}},
                    new CodingSystemCode{Code = "110", DisplayName = "DTaP-hepatitis B and poliovirus vaccine", CodingSystem = CodingSystem.Cvx_CCDA, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.196.12.1216"}},
                    new CodingSystemCode{Code = "141", DisplayName = "Influenza, seasonal, injectable", CodingSystem = CodingSystem.Cvx_CCDA, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.196.12.1218"}},
                    new CodingSystemCode{Code = "33", DisplayName = "pneumococcal polysaccharide vaccine, 23 valent", CodingSystem = CodingSystem.Cvx_CCDA, ValueSetIds = new [] {"2.16.840.1.113883.3.464.1003.196.12.1221"}},
                };
            }
        }

        //alphabetic order by last name
        public override string[] PatientNames
        {
            // Each entry is the surname, a space, a comma and then the given name, as in "Cole
            // ,Alvin". Four names are returned.
            get
            {
                // A new array is built on every read, so callers that sort or alter it do not
                // change what later reads return.
                return new[]
                {
                    "Cole ,Alvin",
                    "Osborne ,Isaac",
                    "Tate ,Paul",
                    "Woods ,Nelson",
                };
            }
        }

        /// <summary>
        /// Parses the same fixed Guid string on every read, so repeated calls return equal values.
        /// </summary>
        public override Guid MeasureId { get { return new Guid("40280381-3d61-56a7-013e-6224e2ac25f3"); }}
        /// <summary>
        /// Returns the text "117", the same number that ends the class name QRDAMeasureCMS117.
        /// </summary>
        public override string MeasureMatId { get { return "117"; }}
    }
}
