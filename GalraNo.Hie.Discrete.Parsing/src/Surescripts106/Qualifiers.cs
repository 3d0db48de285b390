/*
 * Defines string wrapper types for coded qualifier fields, each deriving from SchemaString and
 * carrying one static table of allowed codes. Every class keeps a single pattern string whose
 * alternatives are separated by "|". The static methods GetPatternCount and GetPatternValue expose
 * that table without needing an instance. The constructors that take a value pass it to the
 * SchemaString base first and call Validate afterwards, while the parameterless constructors never
 * call Validate.
 */
using System;
using GalraNo.Hie.Discrete.Parsing.Utils;


namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106 {
    /// <summary>
    /// Allows the two alternatives R and PRN. QualifierType16 and QualifierType6 hold an identical
    /// but separate pattern, so editing this one does not change theirs.
    /// </summary>
    internal class QualifierType15: SchemaString {
        /// <summary>
        /// The array is static and writable, so all instances share it, and any assignment into it
        /// changes the pattern every caller of this type sees. It holds one combined entry, not one
        /// entry per code.
        /// </summary>
        internal static string[] sPatternValues = {
            @"R|PRN"
        };


        /// <summary>
        /// Leaves the value to SchemaString's default construction and skips Validate, so an empty
        /// instance is never checked against the pattern.
        /// </summary>
        internal QualifierType15() {
        }


        /// <summary>
        /// The base constructor takes the value before Validate runs, so Validate works on the
        /// stored value; calling it first would check an unset value.
        /// </summary>
        internal QualifierType15(string newValue)
            : base(newValue) {
            Validate();
        }


        /// <summary>
        /// Accepts any SchemaString, including another qualifier type from this file, so a value
        /// can move between these classes. Validate still runs only after the base constructor has
        /// taken it.
        /// </summary>
        internal QualifierType15(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        /// <summary>
        /// Returns 1 for this type, because the whole list of alternatives sits in one string
        /// rather than one array element per code.
        /// </summary>
        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        /// <summary>
        /// Only index 0 is valid here. Any other index, negative included, throws
        /// IndexOutOfRangeException from the array access rather than returning null.
        /// </summary>
        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Uses the same R|PRN pattern as QualifierType15 and QualifierType6. Each copy has to be
    /// edited on its own.
    /// </summary>
    internal class QualifierType16: SchemaString {
        internal static string[] sPatternValues = {
            @"R|PRN"
        };


        internal QualifierType16() {
        }


        internal QualifierType16(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType16(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Mostly two-character codes, but the list ends with the three-character Y10, Y11 and Y12.
    /// Anything reading these values must not assume a fixed code length of two.
    /// </summary>
    internal class QualifierType17: SchemaString {
        internal static string[] sPatternValues = {
            @"00|10|12|14|1N|22|23|3F|40|41|4E|4G|4M|58|60|93|AF|AM|AQ|AR|AS|AU|AV|AW|AY|BG|BI|BO|BX|C3|C5|C7|C8|CC|CH|CI|CM|CQ|CS|CT|CU|D5|DA|DB|DD|DF|DG|DI|DJ|DL|E8|EA|EC|EP|EQ|F2|F3|F4|F5|FG|FH|FO|FZ|GA|GB|GC|GE|GF|GH|GI|GJ|GK|GL|GM|GO|GP|GQ|GR|GX|H2|H4|HP|HR|HT|IH|IN|JR|KC|KD|KE|KG|KI|KM|KT|KW|KX|L2|LB|LQ|LT|M1|M2|M7|MC|ME|ML|MM|MO|MR|MS|MX|MY|MZ|N1|N4|N9|NA|NX|OP|OZ|P1|P3|P4|P5|P6|P7|P8|P9|PH|PK|PR|PT|PV|PX|PY|Q2|QK|QS|QT|QU|S1|S2|SR|SZ|T2|TB|TP|TY|U1|U2|U3|U5|UM|UN|UP|UQ|UR|US|UT|UU|UV|UW|UX|VI|VP|VS|WW|X4|X9|Y2|Y3|Y4|Y5|Y6|Y7|Y8|Y9|Y10|Y11|Y12|YR|ZZ"
        };


        internal QualifierType17() {
        }


        internal QualifierType17(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType17(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        /// <summary>
        /// Returns 1 even though the single entry lists many alternatives. Counting codes means
        /// splitting that entry on "|".
        /// </summary>
        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Four alternatives. The same four also appear, in the same order, at the end of
    /// QualifierType7's pattern, and that copy is separate.
    /// </summary>
    internal class QualifierType2: SchemaString {
        internal static string[] sPatternValues = {
            @"ABF|DX|ICD9|ICD10"
        };


        internal QualifierType2() {
        }


        internal QualifierType2(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType2(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Mixes two- and three-character alternatives such as ADI and HPI, along with codes that start
    /// with a digit such as 0B and 94.
    /// </summary>
    internal class QualifierType3: SchemaString {
        internal static string[] sPatternValues = {
            @"94|0B|1C|1D|1E|1G|1J|1M|2U|ADI|BO|C1|EA|EJ|D3|DH|G1|HI|HPI|IP|NC|NF|PD|SY|ZZ"
        };


        internal QualifierType3() {
        }


        internal QualifierType3(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType3(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Four single letters plus the three-letter ZZZ. A one-letter value and ZZZ are both listed.
    /// </summary>
    internal class QualifierType4: SchemaString {
        internal static string[] sPatternValues = {
            @"P|C|M|D|ZZZ"
        };


        internal QualifierType4() {
        }


        internal QualifierType4(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType4(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Extends the R|PRN alternatives of QualifierType6 with A, P and REM, giving five alternatives
    /// in one entry.
    /// </summary>
    internal class QualifierType5: SchemaString {
        internal static string[] sPatternValues = {
            @"A|R|P|PRN|REM"
        };


        internal QualifierType5() {
        }


        internal QualifierType5(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType5(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    internal class QualifierType6: SchemaString {
        internal static string[] sPatternValues = {
            @"R|PRN"
        };


        internal QualifierType6() {
        }


        internal QualifierType6(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType6(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Puts E, F and M in front of QualifierType2's four codes, giving seven alternatives. Changing
    /// QualifierType2 does not update this copy.
    /// </summary>
    internal class QualifierType7: SchemaString {
        internal static string[] sPatternValues = {
            @"E|F|M|ABF|DX|ICD9|ICD10"
        };


        internal QualifierType7() {
        }


        internal QualifierType7(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType7(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Shares P|PRN with QualifierType9. It differs from the R|PRN types only in the first
    /// alternative.
    /// </summary>
    internal class QualifierType8: SchemaString {
        internal static string[] sPatternValues = {
            @"P|PRN"
        };


        internal QualifierType8() {
        }


        internal QualifierType8(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType8(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }


    /// <summary>
    /// Its pattern is identical to QualifierType8's, and the two arrays are separate objects, so
    /// each must be kept in step by hand.
    /// </summary>
    internal class QualifierType9: SchemaString {
        internal static string[] sPatternValues = {
            @"P|PRN"
        };


        internal QualifierType9() {
        }


        internal QualifierType9(string newValue)
            : base(newValue) {
            Validate();
        }


        internal QualifierType9(SchemaString newValue)
            : base(newValue) {
            Validate();
        }


        internal static int GetPatternCount() {
            return sPatternValues.Length;
        }


        /// <summary>
        /// As in every class here, an index of 1 already throws, because the table has a single
        /// element.
        /// </summary>
        internal static string GetPatternValue(int index) {
            return sPatternValues[index];
        }

        internal void Validate() {
        }
    }
}
