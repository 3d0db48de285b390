/*
 * Describes each transfer syntax value with a byte order, a boolean and a compression kind, held
 * in one static array that is searched linearly. Lookups come by enum value or by UID; the UID
 * path first resolves the enum through TransferSyntaxTable and then searches this array. Values
 * without a row fall back to the last row, UNKNOWN, so an unmatched value still yields a populated
 * row.
 */
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.DICOM;
namespace A
{
	internal class TransferSyntaxInfoTable
	{
		/// <summary>
		/// Byte order 1 appears only on EXPLICIT_VR_BE; every other row uses 0. The boolean is
		/// false only for DEFAULT, IMPLICIT_VR_LE and UNKNOWN. RLE maps to PACKED_BITS, the JPEG
		/// rows map to JPEG and the JPEG 2000 rows map to JPEG2K. The JPEG-LS, JPIP, MPEG, MIME and
		/// XML rows map to NONE. DEFLATED_EXPLICIT_VR_LE has no row, so it resolves to UNKNOWN.
		/// Keep UNKNOWN last, because both Find overloads take the final element as the fallback.
		/// </summary>
		public static TransferSyntaxInfo[] Entries = new TransferSyntaxInfo[40]
		{
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.DEFAULT, (IGByteOrder)0uL, false, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.IMPLICIT_VR_LE, (IGByteOrder)0uL, false, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.EXPLICIT_VR_LE, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.EXPLICIT_VR_BE, (IGByteOrder)1uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.RLE, (IGByteOrder)0uL, true, ImGearCompressions.PACKED_BITS),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_BASELINE_PR_1, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LOSSY, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_PR_2_4, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_PR_3_5, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_NONH_PR_6_8, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_NONH_PR_7_9, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_NONH_PR_10_12, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_NONH_PR_11_13, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_PR_14, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_PR_15, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_HIER_PR_16_18, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_HIER_PR_17_19, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_HIER_PR_20_22, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_HIER_PR_21_23, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_HIER_PR_24_26, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_HIER_PR_25_27, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_HIER_PR_28, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_HIER_PR_29, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_FIRSTORDER_PR_14, (IGByteOrder)0uL, true, ImGearCompressions.JPEG),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LS_LOSSLESS, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_LS_LOSSY, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_2K_LOSSLESS_ONLY, (IGByteOrder)0uL, true, ImGearCompressions.JPEG2K),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_2K, (IGByteOrder)0uL, true, ImGearCompressions.JPEG2K),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION_Lossless_Only, (IGByteOrder)0uL, true, ImGearCompressions.JPEG2K),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION, (IGByteOrder)0uL, true, ImGearCompressions.JPEG2K),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPIP_REFERENCED, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.JPIP_REFERENCED_DEFLATE, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.MPEG2_MAIN_PROFILE, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.MPEG2_MAIN_PROFILE_HIGH_LEVEL, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.MPEG4_AVC_H264_HIGH_PROFILE_LEVEL_4_1, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.MPEG4_AVC_H264_BD_COMPATIBLE_HIGH_PROFILE_LEVEL_4_1, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.RFC_2557_MIME_ENCAPSULATION, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.XML, (IGByteOrder)0uL, true, ImGearCompressions.NONE),
			new TransferSyntaxInfo(ImGearDICOMTransferSyntaxes.UNKNOWN, (IGByteOrder)0uL, false, ImGearCompressions.NONE)
		};

		/// <summary>
		/// Returns the first row whose Syntax equals the argument. Each value appears in only one
		/// row, so the first match is the only one.
		/// </summary>
		public static TransferSyntaxInfo Find(ImGearDICOMTransferSyntaxes syntax)
		{
			TransferSyntaxInfo[] entries = TransferSyntaxInfoTable.Entries;
			foreach (TransferSyntaxInfo entry in entries)
			{
				if (entry.Syntax == syntax)
				{
					return entry;
				}
			}
			// Relies on UNKNOWN being the last element.
			return TransferSyntaxInfoTable.Entries[TransferSyntaxInfoTable.Entries.Length - 1];
		}

		/// <summary>
		/// TransferSyntaxTable.Find trims and matches the UID and returns its own last row when
		/// nothing matches; that row's Syntax is then looked up here. A UID shared by two enum
		/// values resolves to the earlier one, for example JPEG_BASELINE_PR_1 rather than
		/// JPEG_LOSSY.
		/// </summary>
		public static TransferSyntaxInfo Find(string uid)
		{
			TransferSyntaxEntry syntaxEntry = TransferSyntaxTable.Find(uid);
			ImGearDICOMTransferSyntaxes syntax = syntaxEntry.Syntax;
			return Find(syntax);
		}
	}
}
