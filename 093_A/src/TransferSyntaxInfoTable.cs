using ImageGear.Formats;
using ImageGear.Formats.DICOM;
namespace A
{
	/// <summary>
	/// Per-syntax attributes. The second column is 1 only for EXPLICIT_VR_BE. The boolean is false
	/// only for DEFAULT, IMPLICIT_VR_LE and UNKNOWN.
	/// </summary>
	internal class TransferSyntaxInfoTable
	{
		/// <summary>
		/// UNKNOWN must stay last, because both Find overloads fall back to the final entry.
		/// </summary>
		public static EZB[] Entries = new EZB[40]
		{
			new EZB(ImGearDICOMTransferSyntaxes.DEFAULT, (UL)0uL, false, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.IMPLICIT_VR_LE, (UL)0uL, false, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.EXPLICIT_VR_LE, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.EXPLICIT_VR_BE, (UL)1uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.RLE, (UL)0uL, true, ImGearCompressions.PACKBITS),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_BASELINE_PR_1, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LOSSY, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_PR_2_4, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_PR_3_5, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_NONH_PR_6_8, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_NONH_PR_7_9, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_NONH_PR_10_12, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_NONH_PR_11_13, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_PR_14, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_PR_15, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_HIER_PR_16_18, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_EXTENDED_HIER_PR_17_19, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_HIER_PR_20_22, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_SPECTRAL_HIER_PR_21_23, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_HIER_PR_24_26, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_FULL_PROG_HIER_PR_25_27, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_HIER_PR_28, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_HIER_PR_29, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LOSSLESS_NONH_FIRSTORDER_PR_14, (UL)0uL, true, ImGearCompressions.JPEGLOSSY),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LS_LOSSLESS, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_LS_LOSSY, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_2K_LOSSLESS_ONLY, (UL)0uL, true, ImGearCompressions.JPEG2000),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_2K, (UL)0uL, true, ImGearCompressions.JPEG2000),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION_Lossless_Only, (UL)0uL, true, ImGearCompressions.JPEG2000),
			new EZB(ImGearDICOMTransferSyntaxes.JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION, (UL)0uL, true, ImGearCompressions.JPEG2000),
			new EZB(ImGearDICOMTransferSyntaxes.JPIP_REFERENCED, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.JPIP_REFERENCED_DEFLATE, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.MPEG2_MAIN_PROFILE, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.MPEG2_MAIN_PROFILE_HIGH_LEVEL, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.MPEG4_AVC_H264_HIGH_PROFILE_LEVEL_4_1, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.MPEG4_AVC_H264_BD_COMPATIBLE_HIGH_PROFILE_LEVEL_4_1, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.RFC_2557_MIME_ENCAPSULATION, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.XML, (UL)0uL, true, ImGearCompressions.NONE),
			new EZB(ImGearDICOMTransferSyntaxes.UNKNOWN, (UL)0uL, false, ImGearCompressions.NONE)
		};

		public static EZB Find(ImGearDICOMTransferSyntaxes syntax)
		{
			EZB[] entries = TransferSyntaxInfoTable.Entries;
			foreach (EZB entry in entries)
			{
				if (entry.A == syntax)
				{
					return entry;
				}
			}
			// A syntax with no row gives the UNKNOWN row.
			return TransferSyntaxInfoTable.Entries[TransferSyntaxInfoTable.Entries.Length - 1];
		}

		/// <summary>
		/// A UID goes through TransferSyntaxTable first. An unmatched UID therefore yields the row
		/// for that table's last syntax, not UNKNOWN.
		/// </summary>
		public static EZB Find(string uid)
		{
			TransferSyntaxEntry syntaxEntry = TransferSyntaxTable.Find(uid);
			ImGearDICOMTransferSyntaxes syntax = syntaxEntry.Syntax;
			return Find(syntax);
		}
	}
}
