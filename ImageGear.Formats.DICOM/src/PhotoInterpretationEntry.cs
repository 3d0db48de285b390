/*
 * Holds one row of PhotoInterpretationTable: a photometric interpretation value paired with the
 * text name that lookups compare against.
 */
using ImageGear.Formats.DICOM;
namespace A
{
	internal struct PhotoInterpretationEntry
	{
		public ImGearDICOMPhotoInterpretations Interpretation;

		public string Name;

		public PhotoInterpretationEntry(ImGearDICOMPhotoInterpretations interpretation, string name)
		{
			this.Interpretation = interpretation;
			this.Name = name;
		}
	}
}
