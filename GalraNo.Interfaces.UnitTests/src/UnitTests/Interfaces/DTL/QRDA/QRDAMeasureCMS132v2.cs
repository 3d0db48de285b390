/*
 * Supplies coded test data for one QRDA measure to the QRDAMeasureTester base class by overriding
 * its members. These members return a measure Guid and a measure number string, an NDC identifier,
 * SNOMED CT problems, ICD-9 and ICD-10 diagnoses, CPT-4 procedures, one RxNorm medication and a
 * list of patient names. Every coded entry is a CodingSystemCode that ties a code and its display
 * text to a coding system and to exactly one value set OID. Each getter builds a new array of new
 * objects on every read, so reads share no state and can happen in any order. The custom-data
 * hooks and the NUnit test method have empty bodies, so what this class contributes is data rather
 * than behaviour.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL.QRDA
{
    /// <summary>
    /// The class holds no fields. Everything it contributes comes back from members declared in
    /// QRDAMeasureTester and overridden here, so the names and types of those members cannot change
    /// in this class without the same change in the base.
    /// </summary>
    public class QRDAMeasureCMS132v2 : QRDAMeasureTester
    {
        /// <summary>
        /// NUnit finds this method through the Test attribute. Its body is empty, so running it
        /// makes no assertions of its own and NUnit reports it as passed.
        /// </summary>
        [Test]
        public void Should_Contain_Appropriate_Codes_CustomData()
        {
        }
        /// <summary>
        /// This override does not call base, so any code in the base class's version of this hook
        /// does not run for this measure. It adds no patient data.
        /// </summary>
        public override void AddCustomPatientData()
        {
        }

        /// <summary>
        /// Matches AddCustomPatientData: that hook adds nothing, so there is nothing to remove
        /// here. Like that hook, it does not call the base version.
        /// </summary>
        public override void RemoveCustomPatientData()
        {
        }
        /// <summary>
        /// Guid equality compares the full 128-bit value, so two reads compare equal even though
        /// each one parses a new value.
        /// </summary>
        public override Guid MeasureId
        {
            // The Guid(string) constructor parses this literal on every read instead of caching
            // it. The literal has to stay in the hyphenated 8-4-4-4-12 hex form; an edit that
            // breaks that form still compiles, but every read then throws FormatException.
            get { return new Guid("40280381-3d61-56a7-013e-66ae98364ade"); }
        }

        /// <summary>
        /// Returns a one-element array. The NDC identifier is kept as a string so its leading zeros
        /// survive, which a numeric type would drop.
        /// </summary>
        public override string[] NdcId
        {
            get
            {
                // A new array is created on each read, so a caller that writes into the returned
                // array does not change what the next read returns.
                return new[]
                {
                     "00049275066"
                };
            }
        }

        /// <summary>
        /// Returns 31 SNOMED CT entries, each with its own value set OID. Entry N here has the same
        /// OID as entry N of the ICD-9 block in ActivePatientDiagnoses, for every N from 1 to 31.
        /// For each of those 31 value sets, the two properties therefore give one SNOMED CT code
        /// and one ICD-9 code at matching positions.
        /// </summary>
        public override CodingSystemCode[] ActivePatientProblems
        {
            // All 31 objects are built before the return on every read, with nothing cached.
            // Repeated reads allocate new objects each time, and a change to one read's objects
            // never reaches another read.
            get
            {
                // Each entry sets all four properties in an object initializer. ValueSetIds is an
                // array, but every entry in this class puts exactly one OID in it.
                var denominator1 = new CodingSystemCode
                {
                    Code = "10698009",
                    DisplayName = "Herpes zoster iridocyclitis (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1241" }
                };
                var denominator2 = new CodingSystemCode
                {
                    Code = "111512005",
                    DisplayName = "Posterior synechiae (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1405" }
                };
                var denominator3 = new CodingSystemCode
                {
                    Code = "162809002",
                    DisplayName = "On examination - pinpoint pupils (finding)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1406" }
                };
                var denominator4 = new CodingSystemCode
                {
                    Code = "14169000",
                    DisplayName = "Posterior dislocation of lens (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1407" }
                };
                var denominator5 = new CodingSystemCode
                {
                    Code = "110170006",
                    DisplayName = "Burn of periorbital region (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1409" }
                };
                var denominator6 = new CodingSystemCode
                {
                    Code = "193600001",
                    DisplayName = "Cataract secondary to ocular disease (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1410" }
                };
                var denominator7 = new CodingSystemCode
                {
                    Code = "204128001",
                    DisplayName = "Congenital lamellar cataract (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1412" }
                };
                var denominator8 = new CodingSystemCode
                {
                    Code = "193590000",
                    DisplayName = "Total, mature senile cataract (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1413" }
                };
                var denominator9 = new CodingSystemCode
                {
                    Code = "111515007",
                    DisplayName = "Anterior subcapsular polar senile cataract (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1414" }
                };
                // The OID of this entry, ending 1428, sits out of numeric order between 1414 and
                // 1415. The ICD-9 block and the ICD-10 block use the same placement, which keeps
                // the position-by-position pairing with ActivePatientDiagnoses intact.
                var denominator10 = new CodingSystemCode
                {
                    Code = "231901007",
                    DisplayName = "Neuropathic corneal ulcer (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1428" }
                };
                // This entry has the same SNOMED CT code and display name as denominator1 but a
                // different value set OID, ending 1415 instead of 1241. Code 10698009 therefore
                // occurs twice in the returned array, and the two entries differ only in
                // ValueSetIds.
                var denominator11 = new CodingSystemCode
                {
                    Code = "10698009",
                    DisplayName = "Herpes zoster iridocyclitis (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1415" }
                };
                var denominator12 = new CodingSystemCode
                {
                    Code = "186266008",
                    DisplayName = "Tuberculous chronic iridocyclitis (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1416" }
                };
                var denominator13 = new CodingSystemCode
                {
                    Code = "204149000",
                    DisplayName = "Congenital corneal opacity without visual deficit (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1417" }
                };
                var denominator14 = new CodingSystemCode
                {
                    Code = "129627002",
                    DisplayName = "Keratitis bullosa (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1418" }
                };
                var denominator15 = new CodingSystemCode
                {
                    Code = "268160006",
                    DisplayName = "Congenital corneal opacity (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1419" }
                };
                var denominator16 = new CodingSystemCode
                {
                    Code = "193511002",
                    DisplayName = "Idiopathic cyst of iris, ciliary body or anterior chamber (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1420" }
                };
                var denominator17 = new CodingSystemCode
                {
                    Code = "14858001",
                    DisplayName = "Enophthalmos due to surgery (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1421" }
                };
                // The OIDs in this list skip 1422 here. That OID, like each gap in this list
                // between 1405 and 1445, belongs to an entry in PatientProcedures or to the
                // medication entry.
                var denominator18= new CodingSystemCode
                {
                    Code = "10100008",
                    DisplayName = "Malignant glaucoma (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1423" }
                };
                var denominator19 = new CodingSystemCode
                {
                    Code = "123670005",
                    DisplayName = "Adiposa cornea dystrophy (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1424" }
                };
                var denominator20 = new CodingSystemCode
                {
                    Code = "232125001",
                    DisplayName = "Simple hypermetropia (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1425" }
                };
                var denominator21 = new CodingSystemCode
                {
                    Code = "193281006",
                    DisplayName = "Ocular fistula giving hypotony (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1426" }
                };
                var denominator22 = new CodingSystemCode
                {
                    Code = "212141007",
                    DisplayName = "Optic nerve and pathway injury (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1427" }
                };
                var denominator23 = new CodingSystemCode
                {
                    Code = "110262009",
                    DisplayName = "Contusion of periorbital region (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1430" }
                };
                var denominator24 = new CodingSystemCode
                {
                    Code = "193276002",
                    DisplayName = "Malignant myopia (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1432" }
                };
                var denominator25 = new CodingSystemCode
                {
                    Code = "204132007",
                    DisplayName = "Anomalies of lens shape (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1433" }
                };
                var denominator26 = new CodingSystemCode
                {
                    Code = "111514006",
                    DisplayName = "Pseudoexfoliation glaucoma (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1435" }
                };
                var denominator27 = new CodingSystemCode
                {
                    Code = "408847006",
                    DisplayName = "Retinopathy of prematurity stage 1 - demarcation line (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1438" }
                };
                // This entry repeats the code and display name of denominator9 under another OID,
                // ending 1441 instead of 1414. As with denominator1 and denominator11, a search of
                // the result by Code alone finds two matching entries.
                var denominator28 = new CodingSystemCode
                {
                    Code = "111515007",
                    DisplayName = "Anterior subcapsular polar senile cataract (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1441" }
                };
                var denominator29 = new CodingSystemCode
                {
                    Code = "193598007",
                    DisplayName = "Partial resolved traumatic cataract (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1443" }
                };
                var denominator30 = new CodingSystemCode
                {
                    Code = "128473001",
                    DisplayName = "Uveitis (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1444" }
                };
                var denominator31 = new CodingSystemCode
                {
                    Code = "193501009",
                    DisplayName = "Iris and ciliary body vascular disorder (disorder)",
                    CodingSystem = CodingSystem.SnomedCt,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1445" }
                };

                // The array order follows the numbered locals from 1 to 31. Nothing sorts the
                // array or removes duplicates, so both repeated SNOMED CT codes appear twice, once
                // under each of their OIDs.
                return new[]
                {
                    denominator1,
                    denominator2,
                    denominator3,
                    denominator4,
                    denominator5,
                    denominator6,
                    denominator7,
                    denominator8,
                    denominator9,
                    denominator10,
                    denominator11,
                    denominator12,
                    denominator13,
                    denominator14,
                    denominator15,
                    denominator16,
                    denominator17,
                    denominator18,
                    denominator19,
                    denominator20,
                    denominator21,
                    denominator22,
                    denominator23,
                    denominator24,
                    denominator25,
                    denominator26,
                    denominator27,
                    denominator28,
                    denominator29,
                    denominator30,
                    denominator31
                };
            }
        }

        /// <summary>
        /// Returns 50 entries: 31 ICD-9 codes (denominator1 to denominator31) followed by 19 ICD-10
        /// codes (denominator32 to denominator50). The ICD-9 block covers the same 31 value sets,
        /// in the same order, as ActivePatientProblems. The ICD-10 block covers 19 of them; the
        /// OIDs ending 1424 to 1427, 1430, 1432, 1433, 1435, 1438, 1441, 1443 and 1444 have no
        /// ICD-10 entry.
        /// </summary>
        public override CodingSystemCode[] ActivePatientDiagnoses
        {
            // ICD-9 and ICD-10 entries use the same CodingSystemCode type and differ only in their
            // CodingSystem value. That property is the only one that names the system; the format
            // of Code is not checked anywhere in this class.
            get
            {
                // Codes are stored as strings with their dots. A code such as 367.0 keeps its
                // trailing zero this way, where a number would reduce it to 367.
                var denominator1 = new CodingSystemCode
                {
                    Code = "364.00",
                    DisplayName = "Acute and subacute iridocyclitis, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1241" }
                };
                var denominator2 = new CodingSystemCode
                {
                    Code = "364.70",
                    DisplayName = "Adhesions of iris, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1405" }
                };
                var denominator3 = new CodingSystemCode
                {
                    Code = "379.42",
                    DisplayName = "OMiosis (persistent), not due to miotics",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1406" }
                };
                var denominator4 = new CodingSystemCode
                {
                    Code = "379.32",
                    DisplayName = "Subluxation of lens",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1407" }
                };
                var denominator5 = new CodingSystemCode
                {
                    Code = "940.0",
                    DisplayName = "Chemical burn of eyelids and periocular area",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1409" }
                };
                var denominator6 = new CodingSystemCode
                {
                    Code = "366.32",
                    DisplayName = "Cataract in inflammatory ocular disorders",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1410" }
                };
                var denominator7 = new CodingSystemCode
                {
                    Code = "743.30",
                    DisplayName = "Congenital cataract, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1412" }
                };
                var denominator8 = new CodingSystemCode
                {
                    Code = "366.9",
                    DisplayName = "Unspecified cataract",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1413" }
                };
                var denominator9 = new CodingSystemCode
                {
                    Code = "743.31",
                    DisplayName = "Congenital capsular and subcapsular cataract",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1414" }
                };
                var denominator10 = new CodingSystemCode
                {
                    Code = "370.03",
                    DisplayName = "Central corneal ulcer",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1428" }
                };
                var denominator11 = new CodingSystemCode
                {
                    Code = "364.21",
                    DisplayName = "Fuchs' heterochromic cyclitis",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1415" }
                };
                var denominator12 = new CodingSystemCode
                {
                    Code = "364.10",
                    DisplayName = "Chronic iridocyclitis, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1416" }
                };
                var denominator13 = new CodingSystemCode
                {
                    Code = "371.01",
                    DisplayName = "Minor opacity of cornea",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1417" }
                };
                var denominator14 = new CodingSystemCode
                {
                    Code = "371.20",
                    DisplayName = "Corneal edema, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1418" }
                };
                var denominator15 = new CodingSystemCode
                {
                    Code = "371.00",
                    DisplayName = "Corneal opacity, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1419" }
                };
                var denominator16 = new CodingSystemCode
                {
                    Code = "364.61",
                    DisplayName = "Idiopathic cysts of iris, ciliary body, and anterior chamber",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1420"}
                };
                var denominator17 = new CodingSystemCode
                {
                    Code = "376.50",
                    DisplayName = "Enophthalmos, unspecified as to cause",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1421"}
                };
                var denominator18 = new CodingSystemCode
                {
                    Code = "365.10",
                    DisplayName = "Open-angle glaucoma, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1423" }
                };
                var denominator19 = new CodingSystemCode
                {
                    Code = "371.50",
                    DisplayName = "Hereditary corneal dystrophy, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1424" }
                };
                var denominator20 = new CodingSystemCode
                {
                    Code = "367.0",
                    DisplayName = "Hypermetropia",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1425" }
                };
                var denominator21 = new CodingSystemCode
                {
                    Code = "360.30",
                    DisplayName = "Hypotony of eye, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1426" }
                };
                var denominator22 = new CodingSystemCode
                {
                    Code = "950.0",
                    DisplayName = "Optic nerve injury",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1427" }
                };
                var denominator23 = new CodingSystemCode
                {
                    Code = "871.0",
                    DisplayName = "Ocular laceration without prolapse of intraocular tissue",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1430" }
                };
                var denominator24 = new CodingSystemCode
                {
                    Code = "360.20",
                    DisplayName = "Degenerative disorder of globe, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1432" }
                };
                var denominator25 = new CodingSystemCode
                {
                    Code = "743.36",
                    DisplayName = "Congenital anomalies of lens shape",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1433" }
                };
                var denominator26 = new CodingSystemCode
                {
                    Code = "365.52",
                    DisplayName = "Pseudoexfoliation glaucoma",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1435" }
                };
                var denominator27 = new CodingSystemCode
                {
                    Code = "362.21",
                    DisplayName = "Retrolental fibroplasia",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1438" }
                };
                var denominator28 = new CodingSystemCode
                {
                    Code = "366.11",
                    DisplayName = "Pseudoexfoliation of lens capsule",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1441" }
                };
                var denominator29 = new CodingSystemCode
                {
                    Code = "366.20",
                    DisplayName = "Traumatic cataract, unspecified",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1443" }
                };
                var denominator30 = new CodingSystemCode
                {
                    Code = "360.11",
                    DisplayName = "Sympathetic uveitis",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1444" }
                };
                var denominator31 = new CodingSystemCode
                {
                    Code = "364.42",
                    DisplayName = "Rubeosis iridis",
                    CodingSystem = CodingSystem.Icd9,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1445" }
                };

                // The ICD-10 block starts here and reuses OIDs from the ICD-9 block. Each OID it
                // uses then has two diagnosis entries, one per coding system: the OID ending 1241
                // now holds H20.00 as well as 364.00.
                var denominator32 = new CodingSystemCode
                {
                    Code = "H20.00",
                    DisplayName = "Unspecified acute and subacute iridocyclitis",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1241" }
                };

                var denominator33 = new CodingSystemCode
                {
                    Code = "H21.40",
                    DisplayName = "Pupillary membranes, unspecified ",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1405" }
                };

                var denominator34 = new CodingSystemCode
                {
                    Code = "H57.03",
                    DisplayName = "Miosis",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1406" }
                };

                var denominator35 = new CodingSystemCode
                {
                    Code = "H27.10",
                    DisplayName = "Unspecified dislocation of lens",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1407" }
                };

                // T26.00XA is stored whole, seventh character included. Code is a plain string,
                // and nothing in this class splits or validates it.
                var denominator36 = new CodingSystemCode
                {
                    Code = "T26.00XA",
                    DisplayName = "Burn of unspecified eyelid and periocular area, initial encounter",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1409" }
                };

                var denominator37 = new CodingSystemCode
                {
                    Code = "H26.211",
                    DisplayName = "Cataract with neovascularization, right eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1410" }
                };

                var denominator38 = new CodingSystemCode
                {
                    Code = "Q12.0",
                    DisplayName = "Congenital cataract",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1412" }
                };

                var denominator39 = new CodingSystemCode
                {
                    Code = "H26.9",
                    DisplayName = "Unspecified cataract",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1413" }
                };

                // This entry uses the same ICD-10 code as denominator38 but is tied to the OID
                // ending 1414 instead of 1412, so Q12.0 appears twice in the ICD-10 block. A
                // search by Code alone returns both entries.
                var denominator40 = new CodingSystemCode
                {
                    Code = "Q12.0",
                    DisplayName = "Congenital catarac",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1414" }
                };

                var denominator41 = new CodingSystemCode
                {
                    Code = "H16.019",
                    DisplayName = "Central corneal ulcer, unspecified eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1428" }
                };

                var denominator42 = new CodingSystemCode
                {
                    Code = "H20.20",
                    DisplayName = "Lens-induced iridocyclitis, unspecified eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1415" }
                };

                var denominator43 = new CodingSystemCode
                {
                    Code = "H20.9",
                    DisplayName = "Unspecified iridocyclitis",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1416" }
                };

                var denominator44 = new CodingSystemCode
                {
                    Code = "H17.00",
                    DisplayName = "Adherent leukoma, unspecified eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1417" }
                };

                var denominator45 = new CodingSystemCode
                {
                    Code = "H18.10",
                    DisplayName = "Bullous keratopathy, unspecified eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1418" }
                };

                // H17.00 appears again with the same display text as denominator44, under the OID
                // ending 1419 instead of 1417. The two entries differ only in ValueSetIds.
                var denominator46 = new CodingSystemCode
                {
                    Code = "H17.00",
                    DisplayName = "Adherent leukoma, unspecified eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1419" }
                };
                var denominator47 = new CodingSystemCode
                {
                    Code = "H21.301",
                    DisplayName = "Idiopathic cysts of iris, ciliary body or anterior chamber",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1420"}
                };
                var denominator48 = new CodingSystemCode
                {
                    Code = "H05.429",
                    DisplayName = "Enophthalmos due to trauma or surgery, unspecified eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] {"2.16.840.1.113883.3.526.3.1421"}
                };
                var denominator49 = new CodingSystemCode
                {
                    Code = "H40.10X0",
                    DisplayName = "Unspecified open-angle glaucoma, stage unspecified",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1423" }
                };
                // The ICD-10 block jumps from the OID ending 1423 to the one ending 1445. That
                // pairs this entry with denominator31 of the ICD-9 block and with denominator31 of
                // ActivePatientProblems.
                var denominator50 = new CodingSystemCode
                {
                    Code = "H21.1X9",
                    DisplayName = "Other vascular disorders of iris and ciliary body, unspecified eye",
                    CodingSystem = CodingSystem.Icd10,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1445" }
                };

                // The result follows the numbered locals, so the ICD-9 entries come before the
                // ICD-10 ones. Read by position, indexes 0 to 30 hold ICD-9 codes and indexes 31
                // to 49 hold ICD-10 codes; for example, index 31 is H20.00 and index 49 is
                // H21.1X9.
                return new[]
                {
                    denominator1,
                    denominator2,
                    denominator3,
                    denominator4,
                    denominator5,
                    denominator6,
                    denominator7,
                    denominator8,
                    denominator9,
                    denominator10,
                    denominator11,
                    denominator12,
                    denominator13,
                    denominator14,
                    denominator15,
                    denominator16,
                    denominator17,
                    denominator18,
                    denominator19,
                    denominator20,
                    denominator21,
                    denominator22,
                    denominator23,
                    denominator24,
                    denominator25,
                    denominator26,
                    denominator27,
                    denominator28,
                    denominator29,
                    denominator30,
                    denominator31,
                    denominator32,
                    denominator33,
                    denominator34,
                    denominator35,
                    denominator36,
                    denominator37,
                    denominator38,
                    denominator39,
                    denominator40,
                    denominator41,
                    denominator42,
                    denominator43,
                    denominator44,
                    denominator45,
                    denominator46,
                    denominator47,
                    denominator48,
                    denominator49,
                    denominator50
                };
            }
        }

        /// <summary>
        /// Returns 11 CPT-4 entries. Across the whole class, each OID ending 1405 to 1445 belongs
        /// to exactly one category. This list holds 1408, 1411, 1422, 1429, 1431, 1434, 1436, 1437,
        /// 1439 and 1440, and together with the medication's 1442 these fill exactly the gaps left
        /// by the problem and diagnosis lists. The OID ending 1447 lies outside that range.
        /// </summary>
        public override CodingSystemCode[] PatientProcedures
        {
            get
            {
                // Code 67036 appears twice below with the same display text, under the OIDs ending
                // 1434 and 1447. The array therefore holds 11 entries for 10 distinct codes.
                return new[]
                {
                new CodingSystemCode
                {
                    // The entries are built inline instead of through named locals, so the written
                    // order is the array order: index 0 is 66030 and index 10 is the second 67036
                    // entry.
                    Code = "66030",
                    DisplayName = "Injection, anterior chamber of eye (separate procedure); medication",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1408" }
                },
                  new CodingSystemCode
                {
                    Code = "66840",
                    DisplayName = "Removal of lens material; aspiration technique, 1 or more stages",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1411" }
                },
                new CodingSystemCode
                {
                    Code = "65880",
                    DisplayName = "Severing adhesions of anterior segment of eye, incisional technique (with or without injection of air or liquid)",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1422" }
                },
                new CodingSystemCode
                {
                    Code = "66986",
                    DisplayName = "Exchange of intraocular lens",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1429" }
                },
                new CodingSystemCode
                {
                    Code = "65800",
                    DisplayName = "Paracentesis of anterior chamber of eye (separate procedure)",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1431" }
                },
                  new CodingSystemCode
                {
                    Code = "67036",
                    DisplayName = "Vitrectomy, mechanical, pars plana approach",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1434" }
                },
                  new CodingSystemCode
                {
                    Code = "65900",
                    DisplayName = "Removal of epithelial downgrowth, anterior chamber of eye",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1436" }
                },
                new CodingSystemCode
                {
                    Code = "67101",
                    DisplayName = "Repair of retinal detachment, 1 or more sessions",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1437" }
                },
                  new CodingSystemCode
                {
                    Code = "66250",
                    DisplayName = "Revision or repair of operative wound of anterior segment, any type",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1439" }
                },
                  new CodingSystemCode
                {
                    Code = "67250",
                    DisplayName = "Scleral reinforcement (separate procedure); without graft",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1440" }
                },
                new CodingSystemCode
                {
                    Code = "67036",
                    DisplayName = "Vitrectomy, mechanical, pars plana approach",
                    CodingSystem = CodingSystem.Cpt4,
                    ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1447" }
                }
            };
            }
        }

        /// <summary>
        /// Returns a single RxNorm entry. Its OID, ending 1442, is used by no other entry in this
        /// class.
        /// </summary>
        public override CodingSystemCode[] PatientMedication
        {
            get
            {
                return new[]
                {
                    new CodingSystemCode
                    {
                        // Like every other code, the RxNorm identifier is a bare string. Only the
                        // CodingSystem value, not the text of Code, marks 197625 as belonging to
                        // RxNorm.
                        Code = "197625",
                        DisplayName = "Doxazosin 1 MG Oral Tablet",
                        CodingSystem = CodingSystem.RxNorm,
                        ValueSetIds = new[] { "2.16.840.1.113883.3.526.3.1442" }
                    }
                };
            }
        }

        /// <summary>
        /// Returns test names of given patient.
        /// </summary>
        public override string[] PatientNames
        {
            // Like every getter in this class, this one builds a new array on each read. A caller
            // that changes the returned array does not affect what the next caller gets.
            get
            {
                // There are four entries. Each is written surname first, then a space, a comma and
                // the given name with no space after the comma, and is returned exactly as
                // written.
                return new[]
                {
                    "BARBER ,ALLAN",
                    "BRADY ,HOWARD",
                    "MATTHEWS ,CHRISTIAN",
                    "PADILLA ,GERALD"
                };
            }
        }

        /// <summary>
        /// Returns the measure number as text. The value matches the 132 in the class name, while
        /// MeasureId returns a separate Guid value.
        /// </summary>
        public override string MeasureMatId
        {
            // The value is a string rather than an int, so any comparison against it is textual:
            // "132" and "0132" are not equal.
            get { return "132"; }
        }
    }
}
