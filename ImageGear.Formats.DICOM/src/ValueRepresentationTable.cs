/*
 * Keeps a fixed array of value representation descriptions and looks entries up either by
 * representation enum or by name. Both lookups scan the array from the start, return the first
 * match and otherwise fall back to the last entry, which is also what Default returns. The names
 * come from StringResources when the static array is initialized, so the name lookup only matches
 * whatever text those resources supply.
 */
using ImageGear.Formats.DICOM;

namespace A
{
    internal class ValueRepresentationTable
    {
        /// <summary>
        /// Order matters here because the lookups take the first match: Unknown is listed twice, so
        /// looking it up returns the earlier entry (kind E, index 24), while the later Unknown
        /// entry (kind D) is reached only as the fallback. The declared size of 28 must equal the
        /// number of initializers or the code will not compile.
        /// </summary>
        public static ValueRepresentationInfo[] Entries = new ValueRepresentationInfo[28]
		{
			new ValueRepresentationInfo(StringResources.Get(5741), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.ApplicationEntity),
			new ValueRepresentationInfo(StringResources.Get(5746), 4, AZB.B, true, true, ImGearDICOMValueRepresentations.AgeString),
			new ValueRepresentationInfo(StringResources.Get(5751), 4, AZB.B, true, false, ImGearDICOMValueRepresentations.AttributeTag),
			new ValueRepresentationInfo(StringResources.Get(5756), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.CodeString),
			new ValueRepresentationInfo(StringResources.Get(5761), 21, AZB.B, true, true, ImGearDICOMValueRepresentations.Date),
			new ValueRepresentationInfo(StringResources.Get(5766), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.DecimalString),
			new ValueRepresentationInfo(StringResources.Get(5771), 53, AZB.A, true, true, ImGearDICOMValueRepresentations.DateTime),
			new ValueRepresentationInfo(StringResources.Get(5776), 4, AZB.B, true, false, ImGearDICOMValueRepresentations.FloatingPointSingle),
			new ValueRepresentationInfo(StringResources.Get(5781), 8, AZB.B, true, false, ImGearDICOMValueRepresentations.FloatingPointDouble),
			new ValueRepresentationInfo(StringResources.Get(5786), 12, AZB.A, true, true, ImGearDICOMValueRepresentations.IntegerString),
			new ValueRepresentationInfo(StringResources.Get(5791), 64, AZB.A, true, true, ImGearDICOMValueRepresentations.LongString),
			new ValueRepresentationInfo(StringResources.Get(5796), 10240, AZB.A, true, true, ImGearDICOMValueRepresentations.LongText),
			new ValueRepresentationInfo(StringResources.Get(5801), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.OtherByteString),
			new ValueRepresentationInfo(StringResources.Get(5806), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.OtherWordString),
			new ValueRepresentationInfo(StringResources.Get(5811), 64, AZB.A, true, true, ImGearDICOMValueRepresentations.PersonName),
			new ValueRepresentationInfo(StringResources.Get(5816), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.ShortString),
			new ValueRepresentationInfo(StringResources.Get(5821), 4, AZB.B, true, false, ImGearDICOMValueRepresentations.SignedLong),
			new ValueRepresentationInfo(StringResources.Get(5826), 0, AZB.D, true, false, ImGearDICOMValueRepresentations.SequenceOfItems),
			new ValueRepresentationInfo(StringResources.Get(5831), 2, AZB.B, true, false, ImGearDICOMValueRepresentations.SignedShort),
			new ValueRepresentationInfo(StringResources.Get(5836), 1024, AZB.A, true, true, ImGearDICOMValueRepresentations.ShortText),
			new ValueRepresentationInfo(StringResources.Get(5841), 37, AZB.A, true, true, ImGearDICOMValueRepresentations.Time),
			new ValueRepresentationInfo(StringResources.Get(5846), 64, AZB.A, true, true, ImGearDICOMValueRepresentations.UniqueIdentifier),
			new ValueRepresentationInfo(StringResources.Get(5851), 4, AZB.B, false, false, ImGearDICOMValueRepresentations.UnsignedLong),
			new ValueRepresentationInfo(StringResources.Get(5856), 2, AZB.B, false, false, ImGearDICOMValueRepresentations.UnsignedShort),
			new ValueRepresentationInfo(StringResources.Get(5861), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.Unknown),
			new ValueRepresentationInfo(StringResources.Get(5866), 0, AZB.E, false, true, ImGearDICOMValueRepresentations.UnlimitedText),
			new ValueRepresentationInfo(StringResources.Get(5871), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.OtherFloatString),
			new ValueRepresentationInfo(StringResources.Get(5876), 0, AZB.D, true, false, ImGearDICOMValueRepresentations.Unknown)
		};

        /// <summary>
        /// This is 28 for the array as declared, and Default indexes from it.
        /// </summary>
        public static int Count => Entries.Length;

        /// <summary>
        /// This is the final entry, index 27: the kind D Unknown entry, which is the same value
        /// both Find overloads return on a miss.
        /// </summary>
        public static ValueRepresentationInfo Default => Entries[Count - 1];

        public static ValueRepresentationInfo Find(ImGearDICOMValueRepresentations representation)
        {
            // Starting from the fallback means that a representation no entry carries yields the
            // last table entry rather than an all-default struct.
            ValueRepresentationInfo result = Entries[Entries.Length - 1];
            ValueRepresentationInfo[] entries = Entries;
            // A linear scan in which break keeps the first match; for Unknown the loop stops at
            // index 24 and never reaches index 27.
            foreach (ValueRepresentationInfo info in entries)
            {
                if (info.Representation == representation)
                {
                    result = info;
                    break;
                }
            }
            return result;
        }

        public static ValueRepresentationInfo Find(string name)
        {
            // The fallback is the same as in the enum lookup: a name that matches no entry returns
            // the last entry.
            ValueRepresentationInfo result = Entries[Entries.Length - 1];
            ValueRepresentationInfo[] entries = Entries;
            foreach (ValueRepresentationInfo info in entries)
            {
                // Ordinal comparison is case-sensitive and culture-independent, so a name that
                // differs only in letter case falls through to the fallback. string.Compare also
                // accepts a null name without throwing.
                if (string.Compare(name, info.Name, System.StringComparison.Ordinal) == 0)
                {
                    result = info;
                    break;
                }
            }
            return result;
        }
    }
}
