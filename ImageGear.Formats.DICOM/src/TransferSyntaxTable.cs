/*
 * Maps transfer syntax enum values to UID and description strings, and UID strings back to
 * entries, by linear search of one static array. The strings come from StringResources during type
 * initialization, so the first use of this class also forces the shared resource to be decoded.
 * TransferSyntaxInfoTable builds on Find to go from a UID to byte order and compression details.
 */
using System;
using ImageGear.Formats;
using ImageGear.Formats.DICOM;
namespace A
{
	internal class TransferSyntaxTable
	{
		/// <summary>
		/// Two pairs of rows reuse the same resource offsets and so carry identical UIDs:
		/// JPEG_BASELINE_PR_1 with JPEG_LOSSY, and JPEG_LOSSLESS_NONH_PR_14 with JPEG_LOSSLESS.
		/// Find returns the earlier row of each pair, so the later values never come back from a
		/// UID lookup. DEFAULT and UNKNOWN have no row. The last row doubles as Find's fallback, so
		/// appending rows changes what unmatched UIDs return.
		/// </summary>
		public static TransferSyntaxEntry[] Entries = new TransferSyntaxEntry[39]
		{
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.IMPLICIT_VR_LE, StringResources.Get(229), StringResources.Get(264)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.EXPLICIT_VR_LE, StringResources.Get(385), StringResources.Get(424)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.DEFLATED_EXPLICIT_VR_LE, StringResources.Get(549), StringResources.Get(594)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.EXPLICIT_VR_BE, StringResources.Get(663), StringResources.Get(702)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_BASELINE_PR_1, StringResources.Get(747), StringResources.Get(792)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LOSSY, StringResources.Get(747), StringResources.Get(792)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_PR_2_4, StringResources.Get(972), StringResources.Get(1017)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_PR_3_5, StringResources.Get(1241), StringResources.Get(1286)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_NONH_PR_6_8, StringResources.Get(1365), StringResources.Get(1410)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_NONH_PR_7_9, StringResources.Get(1546), StringResources.Get(1591)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_NONH_PR_10_12, StringResources.Get(1727), StringResources.Get(1772)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_NONH_PR_11_13, StringResources.Get(1908), StringResources.Get(1953)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_PR_14, StringResources.Get(2089), StringResources.Get(2134)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS, StringResources.Get(2089), StringResources.Get(2134)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_PR_15, StringResources.Get(2223), StringResources.Get(2268)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_HIER_PR_16_18, StringResources.Get(2377), StringResources.Get(2422)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_HIER_PR_17_19, StringResources.Get(2533), StringResources.Get(2578)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_HIER_PR_20_22, StringResources.Get(2689), StringResources.Get(2734)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_HIER_PR_21_23, StringResources.Get(2866), StringResources.Get(2911)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_HIER_PR_24_26, StringResources.Get(3043), StringResources.Get(3088)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_HIER_PR_25_27, StringResources.Get(3215), StringResources.Get(3260)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_HIER_PR_28, StringResources.Get(3387), StringResources.Get(3432)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_HIER_PR_29, StringResources.Get(3533), StringResources.Get(3578)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_FIRSTORDER_PR_14, StringResources.Get(3679), StringResources.Get(3724)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LS_LOSSLESS, StringResources.Get(4024), StringResources.Get(4069)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_LS_LOSSY, StringResources.Get(4138), StringResources.Get(4183)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_2K_LOSSLESS_ONLY, StringResources.Get(4278), StringResources.Get(4323)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_2K, StringResources.Get(4410), StringResources.Get(4455)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION_Lossless_Only, StringResources.Get(4510), StringResources.Get(4555)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION, StringResources.Get(4689), StringResources.Get(4734)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPIP_REFERENCED, StringResources.Get(4835), StringResources.Get(4880)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.JPIP_REFERENCED_DEFLATE, StringResources.Get(4911), StringResources.Get(4956)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.MPEG2_MAIN_PROFILE, StringResources.Get(5003), StringResources.Get(5050)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.MPEG2_MAIN_PROFILE_HIGH_LEVEL, StringResources.Get(5113), StringResources.Get(5160)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.MPEG4_AVC_H264_HIGH_PROFILE_LEVEL_4_1, StringResources.Get(5223), StringResources.Get(5270)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.MPEG4_AVC_H264_BD_COMPATIBLE_HIGH_PROFILE_LEVEL_4_1, StringResources.Get(5353), StringResources.Get(5400)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.RLE, StringResources.Get(5511), StringResources.Get(5550)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.RFC_2557_MIME_ENCAPSULATION, StringResources.Get(5575), StringResources.Get(5618)),
			new TransferSyntaxEntry(ImGearDICOMTransferSyntaxes.XML, StringResources.Get(5673), StringResources.Get(5716))
		};

		/// <summary>
		/// Returns the UID of the first row holding this syntax.
		/// </summary>
		public static string GetUid(ImGearDICOMTransferSyntaxes syntax)
		{
			// DEFAULT has no row of its own and is written with the IMPLICIT_VR_LE UID.
			if (syntax == ImGearDICOMTransferSyntaxes.DEFAULT)
			{
				syntax = ImGearDICOMTransferSyntaxes.IMPLICIT_VR_LE;
			}
			TransferSyntaxEntry[] entries = TransferSyntaxTable.Entries;
			foreach (TransferSyntaxEntry entry in entries)
			{
				if (syntax == entry.Syntax)
				{
					return entry.Uid;
				}
			}
			// Values without a row, such as UNKNOWN, give an empty string rather than null.
			return "";
		}

		public static TransferSyntaxEntry Find(string uid)
		{
			string value = uid;
			// A one-element char array holds one NUL character, so only trailing NULs are trimmed.
			// Trailing spaces stay, and an otherwise equal UID that keeps one fails the ordinal
			// match. A null uid throws NullReferenceException here.
			char[] trimChars = new char[1];
			uid = value.TrimEnd(trimChars);
			TransferSyntaxEntry[] entries = TransferSyntaxTable.Entries;
			foreach (TransferSyntaxEntry entry in entries)
			{
				// The ordinal comparison is case-sensitive, and the first match wins, which
				// decides the shared-UID pairs.
				if (string.Compare(uid, entry.Uid, StringComparison.Ordinal) == 0)
				{
					return entry;
				}
			}
			// An unmatched UID returns the populated last row instead of a default struct.
			return TransferSyntaxTable.Entries[TransferSyntaxTable.Entries.Length - 1];
		}
	}
}
