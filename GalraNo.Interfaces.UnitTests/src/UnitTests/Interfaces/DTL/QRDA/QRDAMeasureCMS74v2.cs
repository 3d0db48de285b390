/*
 * Supplies the fixed data for another QRDA measure and adds one test of its own. The overrides
 * give CDT dental and CPT-4 visit procedures, three SNOMED CT custom codes, and null for
 * diagnoses, problems, medications and lab results. AddCustomPatientData writes the three custom
 * codes to the database through DBHelpers, picking each one by array position.
 * RemoveCustomPatientData clears the same two stores. Should_Contain_Appropriate_Codes_CustomData
 * then searches qrdaDom and asserts that every custom code appears under each of its value sets.
 * CustomDataCodes is therefore both the data inserted and the expectation checked.
 */
using System;

using System.Linq;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Unlike QRDAMeasureCMS135v2 and QRDAMeasureCMS75v2, this class both writes custom data and
    /// checks for it. Editing CustomDataCodes therefore changes the insert and the assertion at the
    /// same time.
    /// </summary>
    public class QRDAMeasureCMS74v2 : QRDAMeasureTester
    {
        #region Methods

        /// <summary>
        /// Specific validations for CustomData fields
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // A null CustomDataCodes ends the test with no assertion, so the test passes. An empty
            // array has the same effect because the loop never runs.
            if (CustomDataCodes == null)
                return;

            // Each custom code is checked once per value set id, so a code listed under two ids
            // needs a separate match for each.
            foreach (var customDatum in CustomDataCodes)
            {
                // A null ValueSetIds on any entry would make this foreach throw
                // NullReferenceException; every entry here supplies a one-element array.
                foreach (var valueSetId in customDatum.ValueSetIds)
                {
                    // The XPath searches every descendant of a section entry and requires all
                    // three attributes on the same element. The value-set attribute is matched by
                    // qualified name through name(), so it is found only when the output uses the
                    // literal prefix sdtc. Values are placed inside single quotes, so codes and
                    // ids must not contain an apostrophe. Example: entry 0 yields
                    // @code='12843005', @codeSystem equal to CodingSystem.SnomedCt.Identifier, and
                    // sdtc:valueSet='2.16.840.1.113883.3.464.1003.101.12.1048'.
                    int matchCount = qrdaDom.GetNodes(string.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                                                      customDatum.Code,
                                                      customDatum.CodingSystem.Identifier,
                                                      valueSetId)).Count;

                    // One match is enough, and extra matches do not fail the test. The message
                    // repeats the code, the code-system identifier and the value set, so a failure
                    // names the exact combination that was missing.
                    Assert.GreaterOrEqual(matchCount, 1,
                                          string.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.", customDatum.Code, customDatum.CodingSystem.Identifier, valueSetId));
                }
            }

        }
        #endregion
          #region Overrides

          /// <summary>
          /// Returns null rather than an empty array; this measure declares no diagnoses.
          /// </summary>
          public override CodingSystemCode[] ActivePatientDiagnoses { get { return null; } }

          /// <summary>
          /// Returns null; this measure declares no problems.
          /// </summary>
          public override CodingSystemCode[] ActivePatientProblems { get { return null; } }

          /// <summary>
          /// Returns null; this measure declares no medications.
          /// </summary>
          public override CodingSystemCode[] PatientMedication { get { return null; } }

          /// <summary>
          /// Holds seven procedures: two CDT dental codes and five CPT-4 visit codes, each under
          /// its own value set. D1206 shares the set ending 125.12.1002 with CustomDataCodes
          /// entries 1 and 2, so that set is covered by a CDT code and two SNOMED CT codes.
          /// </summary>
          public override CodingSystemCode[] PatientProcedures
          {
              get
              {
                  return new[]
                         {
                             new CodingSystemCode
                             {
                                 // CDT codes keep their leading letter as part of the string;
                                 // CodingSystem.Cdt tells them apart from the CPT-4 entries below.
                                 Code = "D0120", 
                                 DisplayName = "periodic oral evaluation - established patient", 
                                 CodingSystem = CodingSystem.Cdt, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.125.12.1003"}
                             },
            
                             // Office or other outpatient visit for the evaluation and management of a New Patient (CPT-OP)
                             new CodingSystemCode
                             {
                                 Code = "99201", 
                                 DisplayName = "Office or other outpatient visit for the evaluation and management of a new patient", 
                                 CodingSystem = CodingSystem.Cpt4, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.101.12.1001"}
                             },

                             // Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling (CPT-OP)
                             new CodingSystemCode
                             {
                                 Code = "99391", 
                                 DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling", 
                                 CodingSystem = CodingSystem.Cpt4, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.101.12.1024"}
                             },

                             // Periodic comprehensive preventive medicine reevaluation and management, individual, established patient, from 18-39 years of age (CPT-OP)
                             new CodingSystemCode
                             {
                                 Code = "99395", 
                                 DisplayName = "Periodic comprehensive preventive medicine reevaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, established patient; 18-39 years", 
                                 CodingSystem = CodingSystem.Cpt4, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.101.12.1025"}
                             },

                             // Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling (CPT-OP)
                             new CodingSystemCode
                             {
                                 Code = "99385", 
                                 DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; 18-39 years", 
                                 CodingSystem = CodingSystem.Cpt4, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.101.12.1023"}
                             },

                             new CodingSystemCode
                             {
                                 Code = "D1206", 
                                 DisplayName = "topical application of fluoride varnish", 
                                 CodingSystem = CodingSystem.Cdt, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.125.12.1002"}
                             },

                             // Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling (CPT-OP)
                             new CodingSystemCode
                             {
                                 Code = "99381", 
                                 DisplayName = "Initial comprehensive preventive medicine evaluation and management of an individual including an age and gender appropriate history, examination, counseling/anticipatory guidance/risk factor reduction interventions, and the ordering of laboratory/diagnostic procedures, new patient; infant (age younger than 1 year)", 
                                 CodingSystem = CodingSystem.Cpt4, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.101.12.1022"}
                             }
                         };
              }
          }

          /// <summary>
          /// Returns null; this measure declares no lab results.
          /// </summary>
          public override CodingSystemCode[] PatientLabResults { get { return null; } }

          /// <summary>
          /// Order matters here. AddCustomPatientData reads entries 0, 1 and 2 by index, so
          /// reordering the array changes which helper receives which code. Shortening it below
          /// three entries throws IndexOutOfRangeException.
          /// </summary>
          public override CodingSystemCode[] CustomDataCodes
          {
              // Each get builds a new array, so the three index reads in AddCustomPatientData each
              // rebuild all three objects.
              get
              {
                  // These codes are based on QDM test concepts, not Value sets related to the measure.
                  return new[]
                         {
                             // The test data had a procedure with SNOMED code '12843005' and a valueset 
                             // '2.16.840.1.113883.3.464.1003.101.12.1048', but the skeleton QDM did not
                             // contain an element like that.
                             new CodingSystemCode
                             {
                                 // Entry 0 goes to AddProcToFtsMaster, and the test expects it
                                 // under the set ending 101.12.1048.
                                 Code = "12843005", 
                                 DisplayName = "Subsequent hospital visit by physician (procedure)", 
                                 CodingSystem = CodingSystem.SnomedCt, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.101.12.1048"}
                             },
                             new CodingSystemCode
                             {
                                 Code = "234723000", 
                                 DisplayName = "Topical application of fluoride - tooth (procedure)", 
                                 CodingSystem = CodingSystem.SnomedCt, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.125.12.1002"}
                             }, 
                             new CodingSystemCode
                             {
                                 Code = "313042009", 
                                 DisplayName = "Application of dental fluoride varnish (procedure)", 
                                 CodingSystem = CodingSystem.SnomedCt, 
                                 ValueSetIds = new[] {"2.16.840.1.113883.3.464.1003.125.12.1002"}
                             }
                         };
              }
          }

          /// <summary>
          /// Only each entry's Code is passed to the helpers. Neither its CodingSystem object nor
          /// its ValueSetIds is passed, so those two fields take effect only in the test's query.
          /// </summary>
          public override void AddCustomPatientData()
          {
              // The helper receives the coding system as the literal "SNOMED", separately from
              // CustomDataCodes[0].CodingSystem. Switching entry 0 to another system would need
              // this string changed as well.
              DBHelpers.AddProcToFtsMaster(agentInfo,
                                           patientPersonId,
                                           "0001", encounterId1,
                                           CustomDataCodes[0].Code,
                                           "SNOMED");
              // Entries 1 and 2 go to two different helpers, one code each, for the same patient
              // and encounterId1.
              DBHelpers.AddPedsNutrition1To4(agentInfo, patientPersonId,
                                             "0001", encounterId1,
                                             CustomDataCodes[1].Code);
              // Used an item not in the testfile, that _is_ in the valueset.
              DBHelpers.AddPedsNutrition5To10(agentInfo, patientPersonId,
                                              "0001", encounterId1,
                                              CustomDataCodes[2].Code);
          }

          /// <summary>
          /// Both removal calls take only the patient id, so neither is scoped to encounterId1 as
          /// the inserts were.
          /// </summary>
          public override void RemoveCustomPatientData()
          {
              // Undoes the AddProcToFtsMaster insert.
              DBHelpers.ClearFtsMaster(agentInfo,patientPersonId);
              // Undoes both nutrition inserts with a single call.
              DBHelpers.RemovePedsNutritionInfo(agentInfo,patientPersonId);
          }

        /// <summary>
        /// Fixed measure Guid, parsed on each get. It pairs with MeasureMatId "74".
        /// </summary>
        public override Guid MeasureId
        {
            get { return new Guid("40280381-3d61-56a7-013e-8acbfe873bcb"); }
        }

          /// <summary>
          /// Holds nine name entries in upper case, each kept exactly as its literal is written.
          /// </summary>
          public override string[] PatientNames
          {
              get { return new [] { "MCGUIRE ,BECKY", "PORTER ,JO", "MCGUIRE ,BECKY", "RAMIREZ ,ANNETTE",
                                    "REESE ,ERIC", "SHARP ,FELICIA", "WEBSTER ,BRITTANY", "WHEELER, SETH","MANN, MONICA" }; }
          }

          /// <summary>
          /// The measure number is returned as text and matches the CMS74 in the class name.
          /// </summary>
          public override string MeasureMatId
          {
              get { return "74"; }
          }

          #endregion
    }
}
