/*
 * Maps photometric interpretation enum values to their text names and back, by linear search over
 * one static array. The names are read from StringResources when the class is first used, so a
 * failure to load that resource surfaces as a type initialization error on first access.
 */
using System;
using ImageGear.Formats.DICOM;
namespace A
{
	internal class PhotoInterpretationTable
	{
		/// <summary>
		/// Order matters only where a value or name repeats, since both lookups return the first
		/// match. UNKNOWN is listed so that GetName resolves it from the table rather than through
		/// its fallback.
		/// </summary>
		public static PhotoInterpretationEntry[] Entries = new PhotoInterpretationEntry[13]
		{
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.MONOCHROME1, StringResources.Get(6)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.MONOCHROME2, StringResources.Get(29)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.PALETTE_COLOR, StringResources.Get(52)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.RGB, StringResources.Get(79)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.HSV, StringResources.Get(86)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.ARGB, StringResources.Get(93)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.CMYK, StringResources.Get(102)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.YBR_FULL, StringResources.Get(111)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.YBR_FULL_422, StringResources.Get(128)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.YBR_PARTIAL_422, StringResources.Get(153)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.YBR_ICT, StringResources.Get(184)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.YBR_RCT, StringResources.Get(199)),
			new PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations.UNKNOWN, StringResources.Get(214))
		};

		public static ImGearDICOMPhotoInterpretations GetInterpretation(string name)
		{
			// A null char array means "trim whitespace"; a null name throws NullReferenceException
			// here.
			string text = name.TrimEnd((char[])null);
			string value = text;
			// A one-element char array holds a single NUL character, so this second pass strips
			// trailing NUL padding. Because whitespace went first, a value ending in a space and
			// then a NUL keeps that space.
			char[] trimChars = new char[1];
			text = value.TrimEnd(trimChars);
			PhotoInterpretationEntry[] array = PhotoInterpretationTable.Entries;
			foreach (PhotoInterpretationEntry entry in array)
			{
				// The ordinal comparison is case-sensitive and culture-independent, so the trimmed
				// text must equal the table name exactly.
				if (string.Compare(text, entry.Name, StringComparison.Ordinal) == 0)
				{
					return entry.Interpretation;
				}
			}
			return ImGearDICOMPhotoInterpretations.UNKNOWN;
		}

		/// <summary>
		/// Reverse lookup that returns the name of the first entry holding this value.
		/// </summary>
		public static string GetName(ImGearDICOMPhotoInterpretations interpretation)
		{
			PhotoInterpretationEntry[] array = PhotoInterpretationTable.Entries;
			foreach (PhotoInterpretationEntry entry in array)
			{
				if (interpretation == entry.Interpretation)
				{
					return entry.Name;
				}
			}
			// Values that have no row get the string at resource offset 1 instead of an exception.
			return StringResources.Get(1);
		}
	}
}
