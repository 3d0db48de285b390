/*
 * Sets up one QRDA quality-measure test case on top of QRDAMeasureTester. It supplies the
 * measure's identifiers, two patient names, and four sets of coded data: diagnoses, problems,
 * procedures and extra custom codes, each tagged with the value set ids the output is expected to
 * carry. AddCustomPatientData writes three extra coded rows for the test patient and encounter,
 * and RemoveCustomPatientData clears the two tables those rows went into. The one test defined
 * here walks CustomDataCodes and, for each code and value set id, runs an XPath query against
 * qrdaDom and asserts that at least one element matches. Every property builds a new array or
 * value on each read, so nothing is cached or shared between calls.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// Declares no fields of its own. The agentInfo, patientPersonId, encounterId1 and qrdaDom it
    /// uses come from QRDAMeasureTester, and all of its measure data comes back through overrides
    /// of that class's members.
    /// </summary>
    public class QRDAMeasureCMS133v2 : QRDAMeasureTester
    {
        #region Function Overrides
        /// <summary>
        /// Inserts three coded rows tied to patientPersonId and encounterId1: two through
        /// AddProcToFtsMaster and one through AddProToHistoriesMaster. Two of the three codes,
        /// 419775003 and 10178000, also appear in CustomDataCodes, so
        /// Should_Contain_Appropriate_Codes_CustomData looks for them in the generated document.
        /// Keep this list and CustomDataCodes in step when either one changes.
        /// </summary>
        public override void AddCustomPatientData()
        {
            // Reserved for adding custom data.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1,
                "419775003", "SNOMED"); // for calculating Highest VA of the patient's eye
            // This insert matches the one above except for its code, so it lands in the same table
            // for the same patient and encounter. 422497000 has no entry in CustomDataCodes, so
            // its absence from the output would not fail the custom-data test in this class.
            DBHelpers.AddProcToFtsMaster(agentInfo, patientPersonId, "0001", encounterId1,
                "422497000", "SNOMED"); // for calculating Lowest VA of the patient's eye
            // This row goes to the histories table, and the code-system argument is the string
            // shown here rather than the "SNOMED" passed to the two calls above. CustomDataCodes
            // lists 10178000 under CodingSystem.SnomedCt with value set
            // 2.16.840.1.113883.3.526.3.1411, and the test's query compares codeSystem against
            // that CodingSystem's Identifier, not against this string.
            DBHelpers.AddProToHistoriesMaster(agentInfo, patientPersonId, "0001", encounterId1,
                "10178000", "code_system_medical"); // procedure for calculating the visual acuity

        }
        /// <summary>
        /// Undoes AddCustomPatientData with one clear call for each table that method writes to. If
        /// an insert into another table is added there, it needs a matching clear call here so the
        /// two methods stay paired.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
            // Reserved for removing custom data.
            DBHelpers.ClearFtsMaster(agentInfo, patientPersonId);
            // Like ClearFtsMaster above, this call takes only the agent info and patient id. The
            // add calls also pass "0001", the encounter and a code, so nothing in this call's
            // arguments narrows it to the single row inserted earlier.
            DBHelpers.ClearHistoriesMaster(agentInfo, patientPersonId);
        }
        #endregion Function Overrides

        #region abstract, virtual implementations

        /// <summary>
        /// That all of the codes that were provided within the CustomDataCodes are all present in the output.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
            // skip this test if CustomDataCodes returns null
            // this is to accommodate ecqms with no custom data.
            if (this.CustomDataCodes == null)
            {
                // Returning before any assertion makes NUnit report the test as passed, not
                // skipped. In this class CustomDataCodes returns a two-entry array, so this branch
                // is not taken here.
                return;
            }
            // Each code is checked against each of its value set ids as a separate pair. A failed
            // assertion throws and ends the test, so pairs after the first missing one are not
            // checked in that run. A code whose ValueSetIds is an empty array adds no query at
            // all, and a null ValueSetIds would throw a NullReferenceException on the inner loop.
            // With the two codes in CustomDataCodes, each holding one value set id, the test runs
            // exactly two queries.
            foreach (CodingSystemCode code in this.CustomDataCodes)
            {
                // The XPath matches any descendant element of a section entry whose code,
                // codeSystem and sdtc:valueSet attributes all equal the given values. The value
                // set attribute is found by comparing name() with the literal qualified name, so
                // it matches only when the output writes that attribute with the prefix sdtc. For
                // 419775003 with id 2.16.840.1.113883.3.526.3.1488, the predicate becomes
                // @code='419775003' and @codeSystem equal to SnomedCt's Identifier and the
                // attribute equal to '2.16.840.1.113883.3.526.3.1488'. Because the check is
                // GreaterOrEqual 1, several matches for one pair still pass.
                foreach (String valueSetId in code.ValueSetIds)
                {
                    // Prepare query string formats for the given code formats.
                    String query = String.Format("/ClinicalDocument/component/structuredBody/component/section/entry//*"
                        + "[@code='{0}' and @codeSystem='{1}' and @*[name()='sdtc:valueSet']='{2}']",
                        code.Code, code.CodingSystem.Identifier, valueSetId);

                    //assert that there are codes present in the output.
                    Assert.GreaterOrEqual(this.qrdaDom.GetNodes(query).Count, 1,
                        String.Format("Could not locate [Code='{0}',CodeSystem='{1}', ValueSetId = '{2}'] in the agent's output.",
                        code.Code, code.CodingSystem.Identifier, valueSetId));
                }
            }
        }

        /// <summary>
        /// The diagnosis codes that the patient is to have active on their record
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            // Builds a new array and new CodingSystemCode objects on every read. Changing an
            // element of a returned array does not change what the next read returns.
            get
            {
                // The explicit size 51 must equal the number of initializers, and the compiler
                // rejects any mismatch, so adding or removing an entry also means changing this
                // number. Twenty-one value sets each get one ICD-9 and one ICD-10 code, and nine
                // get only an ICD-9 code (for example 2.16.840.1.113883.3.526.3.1478 and
                // 2.16.840.1.113883.3.526.3.1463): 21 × 2 + 9 = 51. H17.00 is listed under both
                // 2.16.840.1.113883.3.526.3.1417 and 2.16.840.1.113883.3.526.3.1419, and E08.311
                // under both 2.16.840.1.113883.3.526.3.1455 and 2.16.840.1.113883.3.526.3.327. So
                // the same code and system appear twice, differing only in value set id.
                return new CodingSystemCode[51] 
                    { 
                        // 2.16.840.1.113883.3.526.3.1478 Retinal Detachment with Retinal Defect
                        new CodingSystemCode() { Code = "361.00", DisplayName = "Retinal detachment with retinal defect, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1478" } },
                        // 2.16.840.1.113883.3.526.3.1477 Acute Endophthalmitis
                        new CodingSystemCode() { Code = "360.00", DisplayName = "Purulent endophthalmitis, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1477" } },
                        // 2.16.840.1.113883.3.526.3.1469 Exudative Retinopathy
                        new CodingSystemCode() { Code = "362.12", DisplayName = "Exudative retinopathy", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1469" } },
                        // 2.16.840.1.113883.3.526.3.1467 Optic Neuritis
                        new CodingSystemCode() { Code = "377.39", DisplayName = "Other optic neuritis", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1467" } },
                        // 2.16.840.1.113883.3.526.3.1466 Optic Atrophy
                        new CodingSystemCode() { Code = "377.10", DisplayName = "Optic atrophy, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1466" } },
                        // 2.16.840.1.113883.3.526.3.1430 Periorbital Injury
                        new CodingSystemCode() { Code = "871.0", 
                            DisplayName = "Ocular laceration without prolapse of intraocular tissue", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1430" } },
                        // 2.16.840.1.113883.3.526.3.1465 Congenital Nystagmus
                        new CodingSystemCode() { Code = "379.51", DisplayName = "Congenital nystagmus", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1465" } },
                        new CodingSystemCode() { Code = "H55.01", DisplayName = "Congenital nystagmus", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1465" } },
                        // 2.16.840.1.113883.3.526.3.1464 Blind Or Vision Impaired
                        new CodingSystemCode() { Code = "369.18", 
                            DisplayName = "Better eye: moderate vision impairment; lesser eye: profound vision impairment", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1464" } },
                        new CodingSystemCode() { Code = "H54.10", DisplayName = "lindness, one eye, low vision other eye, unspecified eyes", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1464" } },
                        // 2.16.840.1.113883.3.526.3.1427 Optic Nerve Injury
                        new CodingSystemCode() { Code = "950.0", DisplayName = "Optic nerve injury", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1427" } },
                        // 2.16.840.1.113883.3.526.3.1241 Iridocyclitis
                        new CodingSystemCode() { Code = "364.00", DisplayName = "Acute and subacute iridocyclitis, unspecified",
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1241" } },
                        new CodingSystemCode() { Code = "H20.00", DisplayName = "Unspecified acute and subacute iridocyclitis", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1241" } },
                        // 2.16.840.1.113883.3.526.3.1448 Amblyopia
                        new CodingSystemCode() { Code = "H53.011", DisplayName = "Deprivation amblyopia, right eye",
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1448" } },
                        new CodingSystemCode() { Code = "368.01", DisplayName = "Strabismic amblyopia", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1448" } },
                        // 2.16.840.1.113883.3.526.3.1409 Periorbital Burn
                        new CodingSystemCode() { Code = "940.0", DisplayName = "Chemical burn of eyelids and periocular area", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1409" } },
                        new CodingSystemCode() { Code = "T26.00XA", DisplayName = "Burn of unspecified eyelid and periocular area, initial encounter", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1409" } },
                        // 2.16.840.1.113883.3.526.3.1410 Cataract
                        new CodingSystemCode() { Code = "366.32", DisplayName = "Cataract in inflammatory ocular disorders",
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1410" } },
                        new CodingSystemCode() { Code = "H26.211", DisplayName = "Cataract with neovascularization, right eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1410" } },
                        // 2.16.840.1.113883.3.526.3.1428 Corneal Ulcer
                        new CodingSystemCode() { Code = "370.03", DisplayName = "Central corneal ulcer", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1428" } },
                        new CodingSystemCode() { Code = "H16.019", DisplayName = "Central corneal ulcer, unspecified eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1428" } },
                        // 2.16.840.1.113883.3.526.3.1415 Herpes Zoster Iridocyclitis
                        new CodingSystemCode() { Code = "364.21", DisplayName = "Fuchs' heterochromic cyclitis", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1415" } },
                        new CodingSystemCode() { Code = "H20.20", DisplayName = "Lens-induced iridocyclitis, unspecified eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1415" } },
                        // 2.16.840.1.113883.3.526.3.1450 Diffuse Choroidal Atrophy
                        new CodingSystemCode() { Code = "363.43", DisplayName = "Angioid streaks of choroid", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1450" } },
                        new CodingSystemCode() { Code = "H35.33", DisplayName = "Angioid streaks of macula", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1450" } },
                        // 2.16.840.1.113883.3.526.3.1451 Hemorraging Choroidal Detachment
                        new CodingSystemCode() { Code = "363.72", DisplayName = "Hemorrhagic choroidal detachment", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1451" } },
                        new CodingSystemCode() { Code = "H31.411", DisplayName = "Hemorrhagic choroidal detachment, right eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1451" } },
                        // 2.16.840.1.113883.3.526.3.1452 Expulsive Choroidal Hemorrhage
                        new CodingSystemCode() { Code = "363.61", DisplayName = "Choroidal hemorrhage, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1452" } },
                        new CodingSystemCode() { Code = "H31.301", DisplayName = "Unspecified choroidal hemorrhage, right eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1452" } },
                        // 2.16.840.1.113883.3.526.3.1416 Chronic Iridocyclitis
                        new CodingSystemCode() { Code = "364.10", DisplayName = "Chronic iridocyclitis, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1416" } },
                        new CodingSystemCode() { Code = "H20.9", DisplayName = "Unspecified iridocyclitis", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1416" } },
                        // 2.16.840.1.113883.3.526.3.1417 Adherent Corneal Leukomas
                        new CodingSystemCode() { Code = "371.01", DisplayName = "Minor opacity of cornea", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1417" } },
                        new CodingSystemCode() { Code = "H17.00", DisplayName = "Adherent leukoma, unspecified eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1417" } },
                        // 2.16.840.1.113883.3.526.3.1418 Bullous Keratopathy
                        new CodingSystemCode() { Code = "371.20", DisplayName = "Corneal edema, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1418" } },
                        new CodingSystemCode() { Code = "H18.10", DisplayName = "Bullous keratopathy, unspecified eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1418" } },
                        // 2.16.840.1.113883.3.526.3.1419 Dense Corneal Opacity
                        new CodingSystemCode() { Code = "371.00", DisplayName = "Corneal opacity, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1419" } },
                        new CodingSystemCode() { Code = "H17.00", DisplayName = "Adherent leukoma, unspecified eye", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1419" } },
                        // 2.16.840.1.113883.3.526.3.1454 Degenerative Myopia
                        new CodingSystemCode() { Code = "360.20", DisplayName = "Degenerative disorder of globe, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1454" } },
                        new CodingSystemCode() { Code = "H44.23", DisplayName = "Degenerative myopia, bilateral", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1454" } },
                        // 2.16.840.1.113883.3.526.3.1455 Diabetic Macular Edema
                        new CodingSystemCode() { Code = "362.07", DisplayName = "Diabetic macular edema", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1455" } },
                        new CodingSystemCode() { Code = "E08.311", 
                            DisplayName = "Diabetes mellitus due to underlying condition with unspecified diabetic retinopathy with macular edema", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1455" } },
                        // 2.16.840.1.113883.3.526.3.327 Preproliferative Diabetic Retinopathy
                        new CodingSystemCode() { Code = "362.01", DisplayName = "Background diabetic retinopathy", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.327" } },
                        new CodingSystemCode() { Code = "E08.311", 
                            DisplayName = "Diabetes mellitus due to underlying condition with unspecified diabetic retinopathy with macular edema", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.327" } },
                        // 2.16.840.1.113883.3.526.3.1423 Open Angle Glaucoma
                        new CodingSystemCode() { Code = "365.10", DisplayName = "Open-angle glaucoma, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1423" } },
                        new CodingSystemCode() { Code = "H40.10X0", 
                            DisplayName = "Unspecified open-angle glaucoma, stage unspecified", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1423" } },
                        // 2.16.840.1.113883.3.526.3.1461 Secondary Glaucoma
                        new CodingSystemCode() { Code = "365.41", DisplayName = "Glaucoma associated with chamber angle anomalies", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1461" } },
                        new CodingSystemCode() { Code = "H40.30X0", 
                            DisplayName = "Glaucoma secondary to eye trauma, unspecified eye, stage unspecified", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1461" } },
                        // 2.16.840.1.113883.3.526.3.1462 Strabismic Amblyopia
                        new CodingSystemCode() { Code = "363.50", 
                            DisplayName = "Hereditary choroidal dystrophy or atrophy, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1462" } },
                        new CodingSystemCode() { Code = "H31.21", DisplayName = "Hereditary choroidal dystrophy, unspecified", 
                            CodingSystem = CodingSystem.Icd10, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1462" } },
                        // 2.16.840.1.113883.3.526.3.1424 Corneal Dystrophy
                        new CodingSystemCode() { Code = "371.50", DisplayName = "Hereditary corneal dystrophy, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1424" } },
                        // 2.16.840.1.113883.3.526.3.1463 Retinal Dystrophy
                        new CodingSystemCode() { Code = "362.70", DisplayName = "Hereditary retinal dystrophy, unspecified", 
                            CodingSystem = CodingSystem.Icd9, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1463" } }
                    };
            }
        }

        /// <summary>
        /// The problem-conditions codes that the patient is to have active on their record
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            // Returns a freshly built array on every read, like the other code-list properties, so
            // callers may modify the result without affecting later reads.
            get
            {
                // The array is unsized, so its length follows the initializer list and entries can
                // be added without maintaining a count. It covers the same 30 value set ids as
                // ActivePatientDiagnoses, with exactly one SNOMED CT code for each. Code 10698009
                // appears twice, under 2.16.840.1.113883.3.526.3.1241 and
                // 2.16.840.1.113883.3.526.3.1415, so only the value set id tells those two entries
                // apart.
                return new CodingSystemCode[]
                    {
                        // 2.16.840.1.113883.3.526.3.1478 Retinal Detachment with Retinal Defect
                        new CodingSystemCode() { Code = "193319001", DisplayName = "New partial retinal detachment with single defect (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1478" } },
                        // 2.16.840.1.113883.3.526.3.1477 Acute Endophthalmitis
                        new CodingSystemCode() { Code = "13978000", DisplayName = "Chronic endophthalmitis (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1477" } },
                        // 2.16.840.1.113883.3.526.3.1469 Exudative Retinopathy
                        new CodingSystemCode() { Code = "11255009", DisplayName = "Retinal arteritis (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1469" } },
                        // 2.16.840.1.113883.3.526.3.1467 Optic Neuritis
                        new CodingSystemCode() { Code = "230507009", DisplayName = "Retrobulbar neuritis (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1467" } },
                        // 2.16.840.1.113883.3.526.3.1466 Optic Atrophy
                        new CodingSystemCode() { Code = "111527005", DisplayName = "Partial optic atrophy (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1466" } },
                        // 2.16.840.1.113883.3.526.3.1430 Periorbital Injury
                        new CodingSystemCode() { Code = "110262009", DisplayName = "Contusion of periorbital region (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1430" } },
                        // 2.16.840.1.113883.3.526.3.1465 Congenital Nystagmus
                        new CodingSystemCode() { Code = "307670000", DisplayName = "Congenital nystagmus with sensory abnormality (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1465" } },
                        // 2.16.840.1.113883.3.526.3.1427 Optic Nerve Injury
                        new CodingSystemCode() { Code = "212141007", DisplayName = "Optic nerve and pathway injury (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1427" } },
                        // 2.16.840.1.113883.3.526.3.1463 Retinal Dystrophy
                        new CodingSystemCode() { Code = "192788009", DisplayName = "Retinal dystrophy in cerebroretinal lipidosis (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1463" } },
                        // 2.16.840.1.113883.3.526.3.1241 Iridocyclitis
                        new CodingSystemCode() { Code = "10698009", DisplayName = "Herpes zoster iridocyclitis (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1241" } },
                        // 2.16.840.1.113883.3.526.3.1448 Amblyopia
                        new CodingSystemCode() { Code = "12541004", DisplayName = "Amblyopia ex anopsia (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1448" } },
                        // 2.16.840.1.113883.3.526.3.1409 Periorbital Burn
                        new CodingSystemCode() { Code = "110170006", DisplayName = "Burn of periorbital region (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1409" } },
                        // 2.16.840.1.113883.3.526.3.1410 Cataract
                        new CodingSystemCode() { Code = "193600001", DisplayName = "Cataract secondary to ocular disease (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1410" } },
                        // 2.16.840.1.113883.3.526.3.1428 Corneal Ulcer
                        new CodingSystemCode() { Code = "231901007", DisplayName = "Neuropathic corneal ulcer (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1428" } },
                        // 2.16.840.1.113883.3.526.3.1415 Herpes Zoster Iridocyclitis
                        new CodingSystemCode() { Code = "10698009", DisplayName = "Herpes zoster iridocyclitis (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1415" } },
                        // 2.16.840.1.113883.3.526.3.1450 Diffuse Choroidal Atrophy
                        new CodingSystemCode() { Code = "193463006", DisplayName = "Diffuse secondary choroid atrophy (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1450" } },
                        // 2.16.840.1.113883.3.526.3.1451 Hemorraging Choroidal Detachment
                        new CodingSystemCode() { Code = "19031009", DisplayName = "Hemorrhagic choroidal detachment (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1451" } },
                        // 2.16.840.1.113883.3.526.3.1452 Expulsive Choroidal Hemorrhage
                        new CodingSystemCode() { Code = "11623000", DisplayName = "Expulsive choroidal hemorrhage (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1452" } },
                        // 2.16.840.1.113883.3.526.3.1416 Chronic Iridocyclitis
                        new CodingSystemCode() { Code = "186266008", DisplayName = "Tuberculous chronic iridocyclitis (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1416" } },
                        // 2.16.840.1.113883.3.526.3.1417 Adherent Corneal Leukomas
                        new CodingSystemCode() { Code = "204149000", 
                            DisplayName = "Congenital corneal opacity without visual deficit (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1417" } },
                        // 2.16.840.1.113883.3.526.3.1418 Bullous Keratopathy
                        new CodingSystemCode() { Code = "129627002", DisplayName = "Keratitis bullosa (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1418" } },
                        // 2.16.840.1.113883.3.526.3.1419 Dense Corneal Opacity
                        new CodingSystemCode() { Code = "268160006", DisplayName = "Congenital corneal opacity (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1419" } },
                        // 2.16.840.1.113883.3.526.3.1454 Degenerative Myopia
                        new CodingSystemCode() { Code = "111521006", DisplayName = "Corneal degeneration (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1454" } },
                        // 2.16.840.1.113883.3.526.3.1455 Diabetic Macular Edema
                        new CodingSystemCode() { Code = "312912001", DisplayName = "Diabetic macular edema (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1455" } },
                        // 2.16.840.1.113883.3.526.3.327 Preproliferative Diabetic Retinopathy
                        new CodingSystemCode() { Code = "193349004", DisplayName = "Preproliferative diabetic retinopathy (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.327" } },
                        // 2.16.840.1.113883.3.526.3.1423 Open Angle Glaucoma
                        new CodingSystemCode() { Code = "10100008", DisplayName = "Malignant glaucoma (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1423" } },
                        // 2.16.840.1.113883.3.526.3.1461 Secondary Glaucoma
                        new CodingSystemCode() { Code = "19309007", DisplayName = "Glaucoma associated with vascular disorder (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1461" } },
                        // 2.16.840.1.113883.3.526.3.1462 Strabismic Amblyopia
                        new CodingSystemCode() { Code = "193466003", DisplayName = "Partial circumpapillary choroid dystrophy (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1462" } },
                        // 2.16.840.1.113883.3.526.3.1424 Corneal Dystrophy
                        new CodingSystemCode() { Code = "123670005", DisplayName = "Adiposa cornea dystrophy (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1424" } },
                        // 2.16.840.1.113883.3.526.3.1464 Blind Or Vision Impaired
                        new CodingSystemCode() { Code = "111518009", 
                            DisplayName = "Impairment level: better eye: severe impairment: lesser eye: blind, not further specified (disorder)", 
                            CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1464" } }
                    };
            }
        }

        /// <summary>
        /// Collection of procedure CodingSystemCodes.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            // Builds a one-element array on each read. Adding another procedure only needs a new
            // initializer, because the size is implied.
            get
            {
                // The single CPT-4 code carries value set 2.16.840.1.113883.3.526.3.1411, the same
                // id CustomDataCodes gives to SNOMED code 10178000. That value set is therefore
                // represented by both a CPT-4 procedure and a SNOMED CT one in the test data.
                return new CodingSystemCode[]
                    {
                        // 2.16.840.1.113883.3.526.3.1411 Cataract Surgery
                        new CodingSystemCode() { Code = "66840", DisplayName = "Removal of lens material; aspiration technique, 1 or more stages", 
                            CodingSystem = CodingSystem.Cpt4, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1411" } }
                    };
            }
        }

        /// <summary>
        /// Additional custom data within the profile
        /// </summary>
        public override CodingSystemCode[] CustomDataCodes
        {
            // The value is non-null, so Should_Contain_Appropriate_Codes_CustomData runs its
            // queries instead of returning early. Every entry here becomes an assertion that the
            // output contains that code with that value set id.
            get
            {
                // Both entries mirror codes inserted by AddCustomPatientData: 419775003 with value
                // set 2.16.840.1.113883.3.526.3.1488, and 10178000 with
                // 2.16.840.1.113883.3.526.3.1411. An entry added here is checked for in the
                // output, so it needs patient data that leads to it being written.
                return new CodingSystemCode[]
                {
                    new CodingSystemCode() { Code = "419775003", DisplayName = "Best corrected visual acuity (observable entity)", 
                        CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1488" } },
                    new CodingSystemCode() { Code = "10178000", 
                        DisplayName = "Extracapsular extraction of cataract by inferior temporal route (procedure)", 
                        CodingSystem = CodingSystem.SnomedCt, ValueSetIds = new string[] { "2.16.840.1.113883.3.526.3.1411" } }
                };
            }
        }

        /// <summary>
        /// The measure id is exposed as a Guid and parsed from a fixed string, so every read yields
        /// an equal value even though a new struct is built each time.
        /// </summary>
        public override Guid MeasureId
        {
            // The literal must stay in a form the Guid(string) constructor accepts; otherwise
            // every read of MeasureId throws a FormatException.
            get { return new Guid("40280381-3d61-56a7-013e-846aae0f021f"); }
        }

        /// <summary>
        /// Returns a new two-element array on each read, so changes a caller makes to the result do
        /// not carry into the next read.
        /// </summary>
        public override String[] PatientNames
        {
            // Each name is one string with a comma between its parts and a space before the comma.
            // The exact spacing is part of the value any caller receives.
            get { return new String[] { "Harlow ,Dean", "Marsh ,Evan" }; }

        }

        /// <summary>
        /// The measure's number is exposed as a string rather than an integer, so callers receive
        /// exactly the characters returned here.
        /// </summary>
        public override String MeasureMatId
        {
            // The value "133" matches the number in the class name QRDAMeasureCMS133v2.
            get { return "133"; }
        }
        #endregion abstract, virtual implementations
    }
}
