/*
 * Describes how an Exif MakerNote block starts and how to read it. MakerNoteSignatureRecord ties a
 * leading byte signature to a prefix length, a layout type, a flag for entry checking and a maker
 * ID. MakerNoteSignatureTable holds the signatures and the ordered record table.
 * FindSignatureRecord picks a record by comparing the signatures against the first bytes of the
 * MakerNote. MakerNoteParser starts from the table's last record as its unknown default, then uses
 * the matched record to skip the prefix, locate the IFD and pick the metadata format.
 */
using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace ImageGear.Formats
{
	// stores information about Exif MakerNote detected signature
	internal struct MakerNoteSignatureRecord
	{
		/// <summary>
		/// Compared element by element against the leading MakerNote bytes; null only in the
		/// fallback record, which the search skips.
		/// </summary>
		public char[] Signature;
		/// <summary>
		/// Bytes the parser reads as the prefix before the IFD or TIFF header; also added into
		/// offsets, e.g. TIF_HEADER_PREFIXED with prefix 10, data offset 100 and header offset 0
		/// gives a TIFF header offset of 110.
		/// </summary>
		public int PrefixLehgth;
		/// <summary>
		/// The parser keeps a copy of this struct and sets its own copy's Type to UNKNOWN when a
		/// check fails; because this is a struct, the records in the table stay unchanged.
		/// </summary>
		public MakerNoteType Type;
		/// <summary>
		/// When true, the parser runs FixEntries and drops entries whose value pointers fall
		/// outside the MakerNote data.
		/// </summary>
		public bool DataInsideMakerNote;
		/// <summary>
		/// Selects the maker-specific IFD metadata format and the special byte-order handling for
		/// OLYMPUS_Ver3.
		/// </summary>
		public MakerNoteIDs MakerID;
		public MakerNoteSignatureRecord(char[] Signature_, int PrefixLehgth_, MakerNoteType Type_, bool DataInsideMakerNote_, MakerNoteIDs MakerID_)
		{
			Signature = Signature_;
			PrefixLehgth = PrefixLehgth_;
			Type = Type_;
			DataInsideMakerNote = DataInsideMakerNote_;
			MakerID = MakerID_;
		}
	};
}

namespace App.Core
{
    /// <summary>
    /// MakerNoteSignatureTable is set of constants, records, enumerations and methods 
    /// used to dissect data in Exif makernote tag
    /// </summary>
    class MakerNoteSignatureTable
    {
        // contains unicode char array with magic tag for Sigma
        private static char[] SIGMA_IDENTIFIER = new char[]
            {
                (char)0x53, (char)0x49, (char)0x47, (char)0x4D, (char)0x41,
                (char)0x00, (char)0x00, (char)0x00, (char)0x01, (char)0x00
            };

        // contains char array with magic tag for Foveon
        private static char[] FOVEON_IDENTIFIER = new char[]
            {
                (char)0x46, (char)0x4F, (char)0x56, (char)0x45, (char)0x4F,
                (char)0x4E, (char)0x00, (char)0x00, (char)0x01, (char)0x00
            };

        /// <summary>
        /// Each identifier is matched only as a prefix of the MakerNote bytes, so its length sets
        /// how many leading bytes must agree.
        /// </summary>
        private static char[] PANASONIC_IDENTIFIER = new char[]
            {
                (char)0x50, (char)0x61, (char)0x6E, (char)0x61, (char)0x73, (char)0x6F,
                (char)0x6E, (char)0x69, (char)0x63
            };

        private static char[] NIKONTYPEII_IDENTIFIER = new char[]
            {
                (char)0x4E, (char)0x69, (char)0x6B, (char)0x6F, (char)0x6E, (char)0x00
                , (char)0x02
            };

        /// <summary>
        /// Its elements are the first five of the V3 identifier, so the V3 record is placed ahead
        /// of this one in the table.
        /// </summary>
        private static char[] OLYMPUS_IDENTIFIER = new char[]
            {
                (char)0x4F, (char)0x4C, (char)0x59, (char)0x4D, (char)0x50
            };

        private static char[] SANYO_IDENTIFIER = new char[]
            {
                (char)0x53, (char)0x41, (char)0x4E, (char)0x59, (char)0x4F
            };

        private static char[] NIKONTYPEI_IDENTIFIER = new char[]
            {
                (char)0x4E, (char)0x69, (char)0x6B, (char)0x6F, (char)0x6E, (char)0x00
                , (char)0x01
            };

        private static char[] EPSON_IDENTIFIER = new char[]
            {
                (char)0x45, (char)0x50, (char)0x53, (char)0x4F, (char)0x4E
            };

        private static char[] RICOH_IDENTIFIER = new char[]
            {
                (char)0x52, (char)0x49, (char)0x43, (char)0x4F, (char)0x48
            };

        /// <summary>
        /// The Fuji record is the only one of type IFD_PREFIXED_OFFSET_II; its prefix is followed
        /// by an offset that is always read as little-endian.
        /// </summary>
        private static char[] FUJI_IDENTIFIER = new char[]
            {
                (char)0x46, (char)0x55, (char)0x4A, (char)0x49, (char)0x46,
                (char)0x49, (char)0x4C, (char)0x4d
            };
        // Contains char array with OLYMPUS_V3 magic tag
        private static char[] OLYMPUSV3_IDENTIFIER = new char[]
            {
                (char)0x4f, (char)0x4c, (char)0x59, (char)0x4D, (char)0x50, (char)0x55,
                (char)0x53, (char)0x00
            };

        // Contains char array with PENTAX magic tag
        private static char[] PENTAX_IDENTIFIER = new char[]
            {
                (char)0x41, (char)0x4f, (char)0x43, (char)0x00, (char)0x4D, (char)0x4D
            };

        // Contains char array with LEICA magic tag
        private static char[] LEICA_IDENTIFIER = new char[]
            {
                (char)0x4c, (char)0x45, (char)0x49, (char)0x43, (char)0x41
            };

        // signatures of MakerNote types
        public static MakerNoteSignatureRecord[] SignatureRecords =
	    {
	        new MakerNoteSignatureRecord(OLYMPUSV3_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED, false, MakerNoteIDs.OLYMPUS_Ver3),
			new MakerNoteSignatureRecord(OLYMPUS_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED, false, MakerNoteIDs.OLYMPUS),			
		    new MakerNoteSignatureRecord(NIKONTYPEI_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.BELLERIOType1),
		    new MakerNoteSignatureRecord(SANYO_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.SANYO),
		    new MakerNoteSignatureRecord(EPSON_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.EPSON),
		    new MakerNoteSignatureRecord(RICOH_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.RICOH),
		    new MakerNoteSignatureRecord(PANASONIC_IDENTIFIER, 12, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.PANASONIC),
		    new MakerNoteSignatureRecord(NIKONTYPEII_IDENTIFIER, 10, MakerNoteType.TIF_HEADER_PREFIXED, true, MakerNoteIDs.BELLERIOType2),
		    new MakerNoteSignatureRecord(FUJI_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED_OFFSET_II, true, MakerNoteIDs.FUJI),
		    new MakerNoteSignatureRecord(SIGMA_IDENTIFIER, 10, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.SIGMA),
		    new MakerNoteSignatureRecord(FOVEON_IDENTIFIER, 10, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.FOVEON),
		    new MakerNoteSignatureRecord(PENTAX_IDENTIFIER, 6, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.PENTAX),
		    new MakerNoteSignatureRecord(LEICA_IDENTIFIER, 8, MakerNoteType.IFD_PREFIXED, true, MakerNoteIDs.LEICA),
		    new MakerNoteSignatureRecord(null, 0, MakerNoteType.IFD, true, MakerNoteIDs.UNCNOWN)     // for MakerNote's that have no prefixes
	    };
        // returns signature of detected MakerNote
        public static MakerNoteSignatureRecord FindSignatureRecord(byte[] bHeader)
        {
            // Records are tried in table order and the first full match wins, so a longer
            // signature that shares its start with a shorter one must come first.
            foreach (MakerNoteSignatureRecord sr in SignatureRecords)
            {
                // Skips the null-signature fallback and any signature longer than the input, which
                // would otherwise index past the end of bHeader.
                if (sr.Signature != null && sr.Signature.Length <= bHeader.Length)
                {
                    bool bMakerHeaderFound = true;
                    // Stops at the first mismatching element.
                    for (int i = 0; i < sr.Signature.Length && bMakerHeaderFound != false; i++)
                    {
                        // The char and the byte are both widened to int, so each signature element
                        // is compared with the raw byte value.
                        if (sr.Signature[i] != bHeader[i])
                            bMakerHeaderFound = false;
                    }
                    if (bMakerHeaderFound == true)
                        return sr;
                }
            }
            // No signature matched: the fallback record treats the data as a bare IFD with no
            // prefix, with type IFD and maker ID UNCNOWN.
            return SignatureRecords[SignatureRecords.Length - 1];
        }
        }
    }
