/*
 * Configures one quality measure for QRDAMeasureTester and adds a check for one code written
 * straight to the database. AddCustomPatientData writes a single row with SNOMED CT code 102879009
 * for the test patient's first encounter. Should_Contain_Appropriate_Codes_CustomData then looks
 * for that same code, with its value set ID, in qrdaDom. The same code and value set also appear
 * in ActivePatientProblems. The remaining overrides supply the diagnosis, procedure and lab-result
 * codes, the measure IDs and four patient names.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    public class QRDAMeasureCMS158v2 : QRDAMeasureTester
    {
        public override void AddCustomPatientData()
        {
            // The code argument has to stay equal to the only CustomDataCodes entry, because the
            // test searches the output for exactly that code. The "0001" literal and encounterId1
            // tie the row to the first encounter.
            DBHelpers.AddProcToOBPostPartPregHxExtended(agentInfo, patientPersonId, "0001", encounterId1, "102879009");
        }

        public override void RemoveCustomPatientData()
        {
            // Takes no encounter or code argument, so what it removes is chosen from the agent and
            // the patient alone.
            DBHelpers.ClearOBpostpartPregHxExtended(agentInfo, patientPersonId);
        }

         /// <summary>
         /// One custom code with one value set ID gives exactly one assertion. At least one element
         /// under a section entry must carry code 102879009, the SNOMED CT identifier as its
         /// codeSystem, and that entry's value set ID in sdtc:valueSet. If CustomDataCodes is null,
         /// the test returns and passes.
         /// </summary>
         [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            if (CustomDataCodes == null)
                return;

            // The outer loop runs over codes and the inner loop over value set IDs, so the number
            // of assertions equals the total length of all ValueSetIds arrays. A null ValueSetIds
            // throws on the inner foreach.
            foreach (var csCode in CustomDataCodes)
            {
                foreach (var valueSetId in csCode.ValueSetIds)
                {
                    // GreaterOrEqual against 1 lets the code appear in several entries without
                    // failing. The message names the code, coding system identifier and value set
                    // ID that could not be found. All three values are pasted into single-quoted
                    // XPath literals, so none of them may contain an apostrophe.
                    Assert.GreaterOrEqual(qrdaDom.GetNodes(String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']", csCode.Code, csCode.CodingSystem.Identifier, valueSetId)).Count,
                                 1,
                                 String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", csCode.Code, csCode.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        /// <summary>
        /// ICD-9 and ICD-10 codes grouped under two value set IDs. Each ID is shared with one
        /// SNOMED CT entry in ActivePatientProblems.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "640.01",
                            DisplayName = "Threatened abortion, delivered, with or without mention of antepartum condition",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.273" }
                        },
                        new CodingSystemCode
                        {
                            Code = "O24.82",
                            DisplayName = "Other pre-existing diabetes mellitus in childbirth",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.273" }
                        },
                        new CodingSystemCode
                        {
                            Code = "070.20",
                            DisplayName = "Viral hepatitis B with hepatic coma, acute or unspecified, without mention of hepatitis delta",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.269" }
                        },
                        new CodingSystemCode
                        {
                            Code = "B16.0",
                            DisplayName = "Acute hepatitis B with delta-agent with hepatic coma",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.269" }
                        },
                        new CodingSystemCode
                        {
                            Code = "640.01",
                            DisplayName = "Threatened abortion, delivered, with or without mention of antepartum condition",
                            CodingSystem = CodingSystem.Icd9,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.273" }
                        },
                        new CodingSystemCode
                        {
                            Code = "O10.92",
                            DisplayName = "Unspecified pre-existing hypertension complicating childbirth",
                            CodingSystem = CodingSystem.Icd10,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.273" }
                        }
                    };
            }
        }

        /// <summary>
        /// Two SNOMED CT entries, one per value set ID used in ActivePatientDiagnoses. The second
        /// entry matches CustomDataCodes field for field.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "76795007",
                            DisplayName = "Acute type B viral hepatitis (disorder)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.269" }
                        },
                        
                        new CodingSystemCode
                        {
                            Code = "102879009",
                            DisplayName = "Post-term delivery (finding)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.273" }
                        }
                    };
            }
        }

        /// <summary>
        /// Two CPT-4 entries. The obstetric panel carries the same value set ID as the single entry
        /// in PatientLabResults.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "59400",
                            DisplayName =
                                @"Routine obstetric care including antepartum care, vaginal delivery (with or without episiotomy, and/or forceps) and postpartum care",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.278" }
                        },
                        new CodingSystemCode
                        {
                            Code = "80055",
                            DisplayName =
                                @"Obstetric panel This panel must include the following: Blood count, complete (CBC), automated and automated differential WBC count (85025 or 85027 and 85004) OR Blood count, complete (CBC), automated (85027) and appropriate manual differential WBC count (85007 or 85009) Hepatitis B surface antigen (HBsAg) (87340) Antibody, rubella (86762) Syphilis test, non-treponemal antibody; qualitative (eg, VDRL, RPR, ART) (86592) Antibody screen, RBC, each serum technique (86850) Blood typing, ABO (86900) AND Blood typing, Rh (D) (86901)",
                            CodingSystem = CodingSystem.Cpt4,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.279" }
                        }
                    };
            }
        }

        /// <summary>
        /// A single LOINC entry, filed under the obstetric panel's value set ID.
        /// </summary>
        public override CodingSystemCode[] PatientLabResults
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "7905-3",
                            DisplayName =
                                @"Hepatitis B virus surface Ag [Presence] in Serum or Plasma by Neutralization test",
                            CodingSystem = CodingSystem.Loinc,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.279" }
                        }
                    };
            }
        }

        /// <summary>
        /// This array alone drives the custom-data test. Its one entry has the same code, coding
        /// system and value set as the second ActivePatientProblems entry, so that pair appears in
        /// both lists.
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            get
            {
                return new[]
                    {
                        new CodingSystemCode
                        {
                            Code = "102879009",
                            DisplayName = "Post-term delivery (finding)",
                            CodingSystem = CodingSystem.SnomedCt,
                            ValueSetIds = new[] { "2.16.840.1.113883.3.67.1.101.1.273" }
                        }
                    };
            }
        }

        /// <summary>
        /// Parsed from a fixed string on each read. An edit that breaks the GUID format throws
        /// FormatException.
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-7b520eb06bf3"); }
        }

        /// <summary>
        /// Four entries in the surname, space, comma, given-name form.
        /// </summary>
        public override string[] PatientNames
        {
            get
            {
                return new[]
                           {
                               "Coleman ,Penny",
                               "Cooper ,Deanna",
                               "Herrera ,Carrie",
                               "Powell ,Stacy"
                           };
            }
        }

        /// <summary>
        /// The number from the class name, as a string.
        /// </summary>
        public override string MeasureMatId
        {
            get { return "158"; }
        }
    }
}
