using ImageGear.Formats.DICOM;

namespace A
{
    /// <summary>
    /// Static lookup table for value representations: each row gives a code, a maximum length, a
    /// category and two flags, and tables can be searched by representation or by code.
    /// </summary>
    internal class ValueRepresentationTable
    {
        /// <summary>
        /// Rows are kept in a fixed order and the last row doubles as the fallback, so new rows
        /// must go before it. Two rows map to Unknown; the earlier one is found first by
        /// representation.
        /// </summary>
        public static ValueRepresentationInfo[] Entries = new ValueRepresentationInfo[28]
		{
			new ValueRepresentationInfo(YAC.B(5741), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.ApplicationEntity),
			new ValueRepresentationInfo(YAC.B(5746), 4, AZB.B, true, true, ImGearDICOMValueRepresentations.AgeString),
			new ValueRepresentationInfo(YAC.B(5751), 4, AZB.B, true, false, ImGearDICOMValueRepresentations.AttributeTag),
			new ValueRepresentationInfo(YAC.B(5756), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.CodeString),
			new ValueRepresentationInfo(YAC.B(5761), 21, AZB.B, true, true, ImGearDICOMValueRepresentations.Date),
			new ValueRepresentationInfo(YAC.B(5766), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.DecimalString),
			new ValueRepresentationInfo(YAC.B(5771), 53, AZB.A, true, true, ImGearDICOMValueRepresentations.DateTime),
			new ValueRepresentationInfo(YAC.B(5776), 4, AZB.B, true, false, ImGearDICOMValueRepresentations.FloatingPointSingle),
			new ValueRepresentationInfo(YAC.B(5781), 8, AZB.B, true, false, ImGearDICOMValueRepresentations.FloatingPointDouble),
			new ValueRepresentationInfo(YAC.B(5786), 12, AZB.A, true, true, ImGearDICOMValueRepresentations.IntegerString),
			new ValueRepresentationInfo(YAC.B(5791), 64, AZB.A, true, true, ImGearDICOMValueRepresentations.LongString),
			new ValueRepresentationInfo(YAC.B(5796), 10240, AZB.A, true, true, ImGearDICOMValueRepresentations.LongText),
			new ValueRepresentationInfo(YAC.B(5801), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.OtherByteString),
			new ValueRepresentationInfo(YAC.B(5806), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.OtherWordString),
			new ValueRepresentationInfo(YAC.B(5811), 64, AZB.A, true, true, ImGearDICOMValueRepresentations.PersonName),
			new ValueRepresentationInfo(YAC.B(5816), 16, AZB.A, true, true, ImGearDICOMValueRepresentations.ShortString),
			new ValueRepresentationInfo(YAC.B(5821), 4, AZB.B, true, false, ImGearDICOMValueRepresentations.SignedLong),
			new ValueRepresentationInfo(YAC.B(5826), 0, AZB.D, true, false, ImGearDICOMValueRepresentations.SequenceOfItems),
			new ValueRepresentationInfo(YAC.B(5831), 2, AZB.B, true, false, ImGearDICOMValueRepresentations.SignedShort),
			new ValueRepresentationInfo(YAC.B(5836), 1024, AZB.A, true, true, ImGearDICOMValueRepresentations.ShortText),
			new ValueRepresentationInfo(YAC.B(5841), 37, AZB.A, true, true, ImGearDICOMValueRepresentations.Time),
			new ValueRepresentationInfo(YAC.B(5846), 64, AZB.A, true, true, ImGearDICOMValueRepresentations.UniqueIdentifier),
			new ValueRepresentationInfo(YAC.B(5851), 4, AZB.B, false, false, ImGearDICOMValueRepresentations.UnsignedLong),
			new ValueRepresentationInfo(YAC.B(5856), 2, AZB.B, false, false, ImGearDICOMValueRepresentations.UnsignedShort),
			new ValueRepresentationInfo(YAC.B(5861), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.Unknown),
			new ValueRepresentationInfo(YAC.B(5866), 0, AZB.E, false, true, ImGearDICOMValueRepresentations.UnlimitedText),
			new ValueRepresentationInfo(YAC.B(5871), 0, AZB.E, false, false, ImGearDICOMValueRepresentations.OtherFloatString),
			new ValueRepresentationInfo(YAC.B(5876), 0, AZB.D, true, false, ImGearDICOMValueRepresentations.Unknown)
		};

        public static int Count => Entries.Length;

        /// <summary>
        /// The fallback row that both Find overloads return when nothing matches.
        /// </summary>
        public static ValueRepresentationInfo Default => Entries[Count - 1];

        /// <summary>
        /// Returns the first row whose Representation matches; an unmatched value yields the last
        /// row rather than null.
        /// </summary>
        public static ValueRepresentationInfo Find(ImGearDICOMValueRepresentations representation)
        {
            // Start from the fallback so a failed search still returns a usable row.
            ValueRepresentationInfo result = Entries[Entries.Length - 1];
            ValueRepresentationInfo[] entries = Entries;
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

        /// <summary>
        /// Matches the code by exact ordinal comparison, so case and culture matter. A null or
        /// unmatched name returns the fallback row.
        /// </summary>
        public static ValueRepresentationInfo Find(string name)
        {
            ValueRepresentationInfo result = Entries[Entries.Length - 1];
            ValueRepresentationInfo[] entries = Entries;
            foreach (ValueRepresentationInfo info in entries)
            {
                // string.Compare with ordinal comparison accepts a null name without throwing;
                // null simply matches no row.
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
