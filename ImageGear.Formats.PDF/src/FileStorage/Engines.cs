// Written from the callers in part 127's ImGearPDF (its engine start and end): members of the PDF
// and PostScript engines (FileStorage/PdfEngine.cs, PostScriptEngine.cs) that the 065 files do not
// hold. The engines' reference counts are the native initialisation counts, so the start and end
// steps are the engines' own InitializePdf/TerminatePdf and Initialize/Terminate (joined in
// ImGearPDF). What no file holds stops with an error.
using System;
using App.Metadata;
using ImageGear.Core;

namespace FileStorage
{
	internal partial class PdfEngine
	{
		// The engine's default encoding, language and country: no native entry for them is in the files.
		internal static void SetDefaultEncoding()
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The engine's default-encoding call is not in the files.");
		}

		internal static void SetDefaultLanguage()
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The engine's default-language call is not in the files.");
		}

		internal static void SetDefaultCountry()
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The engine's default-country call is not in the files.");
		}
	}

	internal partial class PostScriptEngine
	{
		/// <summary>
		/// Whether the PostScript engine's library file is there (ImGearPDF warns when it is not).
		/// </summary>
		internal static bool CheckPDFEXKitExists(string path)
		{
			return System.IO.File.Exists(path);
		}

		internal static void ResetDefaultInfo()
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The PostScript engine's document-information reset is not in the files.");
		}

		// A page of a PDF or PostScript file as an image: the engine call for it is not in the files.
		internal EndianStream GetPDFImage(EndianStream file, int page, int thumbSize, string resolution, bool isThumb)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The PostScript engine's page-image call is not in the files.");
			return null;
		}

		internal string GetPDFImage(string filepath, int page, int thumbSize, string resolution, bool isThumb)
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The PostScript engine's page-image call is not in the files.");
			return null;
		}
	}

	internal partial class PdfDocument
	{
		// The host text encoding that ImGearPDF.HostEncoding reports: the engine call for it is not in the files.
		internal static int CurrentEncoding
		{
			get
			{
				ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "The engine's host-encoding call is not in the files.");
				return 0;
			}
		}
	}
}

namespace ImageGear.Formats.PDF
{
	using FileStorage;

	/// <summary>
	/// The format factories that ImGearPDF.CreatePDFFormat/CreatePSFormat end in. The PDF one makes
	/// the part's PDF format; no PostScript format class is in the files.
	/// </summary>
	internal static class ImGearInitialization
	{
		internal static IImGearFormat CreatePDFFormatHook()
		{
			return PdfFormat.Create();
		}

		internal static IImGearFormat CreatePSFormatHook()
		{
			ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET, "No PostScript format class is in the files.");
			return null;
		}
	}

	/// <summary>
	/// Where the native PDF library is to be loaded from (ImGearPDFObject.disp.Load). The library
	/// is loaded by the P/Invoke calls themselves, so only the folder is kept.
	/// </summary>
	internal sealed class NativeLibraryLocation
	{
		internal string LibraryPath = "";

		internal void Load(string libraryPath)
		{
			LibraryPath = libraryPath;
		}
	}
}
