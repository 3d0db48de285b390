// Written for the build from its callers (InterpressFormat.cs): the halves of InterpressFormat that
// the file uses and no part holds: the format's identity in the format list, and `j`, a constant
// the files hide (the mask of the radix-3 and long run codes, and the error code of an invalid trim
// code). It is not decoded: reading it stops with an error, so an image that uses those codes stops
// there.
using System.Resources;
using ImageGear.Formats;

namespace ImageFormats
{
	internal partial class InterpressFormat
	{
		// The Interpress format's identity in the format list.
		private void RegisterFormat()
		{
			formatId = ImGearFormats.INTERPRESS;
			formatName = "IP";
			fullFormatName = "Xerox Interpress image";
			defaultFileExtension = "ip";
			mimeTypeName = "application/x-interpress";
		}

		private static int j
		{
			get { throw new MissingManifestResourceException("The constant table that holds the Interpress value j is not in the files."); }
		}
	}
}
