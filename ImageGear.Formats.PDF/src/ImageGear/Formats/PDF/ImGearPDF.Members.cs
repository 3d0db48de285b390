// Written from the callers in part 065: members of ImGearPDF (part 127 holds the class) that the
// 065 files name and the class does not hold. Where 127's class holds the same thing under another
// name, the callers were pointed at it instead (GetMetadataFormat/DetectFormat -> GetFileFormat,
// SaveToPDF -> WritePDFToFile, Bool2Unit/ParseBool/PDFBool/BoolToShort/CPDFBoolean -> BoolToUShort).
using App.Metadata;
using FileStorage;
using ImageGear.Core;

namespace ImageGear.Formats.PDF
{
	public sealed partial class ImGearPDF
	{
		/// <summary>
		/// The resolution of PDF user space: one unit is 1/72 inch, so a page drawn at R dots per
		/// inch is scaled by R / DEFAULT_DPI.
		/// </summary>
		internal const int DEFAULT_DPI = 72;

		/// <summary>
		/// The licence step of a failed save: the PDF feature is asked for, as CreatePDFFormat does.
		/// </summary>
		internal static void RegisterLicense()
		{
			ImGearLicense.ApplyFeatureLimit(ImGearLicenseFeature.PDF, 10);
		}

		/// <summary>
		/// Refuses when the PDF feature is not licensed.
		/// </summary>
		internal static void CheckLicense()
		{
			if (!ImGearLicense.IsLicensed())
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_LICENSED);
			}
		}

		/// <summary>
		/// Whether a page can be written as PDF (the format's CanWrite).
		/// </summary>
		internal static bool CanWriteImGearPage(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions options)
		{
			return WritePDFToFile(page, compression, options);
		}

		/// <summary>
		/// PostScript to PDF through the PostScript engine. The engine in the files converts by page
		/// range and flags, while these callers give a page size, a job-options file and a
		/// positioning switch; the step between the two is not in the files, so the conversion
		/// stops with an error once the engine is known to be there.
		/// </summary>
		internal static string ConvertPostScript(string fileName, int width, int height, string jobOptionsFile, bool autoPosition)
		{
			RequirePostScriptEngine();
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET,
				"The PostScript conversion's set-up (page size and job options) is not in the files.");
			return null;
		}

		internal static EndianStream ConvertPostScript(EndianStream stream, int width, int height, string jobOptionsFile, bool autoPosition)
		{
			RequirePostScriptEngine();
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET,
				"The PostScript conversion's set-up (page size and job options) is not in the files.");
			return null;
		}

		private static void RequirePostScriptEngine()
		{
			if (pdfInitializationEng == null)
			{
				ImGearException.ThrowError(ImGearErrorCodes.CANT_LOAD_LIBRARY, "The PostScript engine is not initialized.");
			}
		}
	}

	// Named in an error's detail by the page's resolution check; only the member named is known,
	// so its value only has to be unique.
	internal enum ImGearParameterNames
	{
		Resolution = 1,
	}
}
