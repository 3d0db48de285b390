/*
 * Holds one contrast option flag, which stays false until a caller sets it.
 */
using ImageGear.Core;

namespace ImageGear.Processing
{
	public class ImGearContrastOptions
	{
		public bool IgnoreDICOMDisplaySettings;

		public ImGearContrastOptions()
		{
			IgnoreDICOMDisplaySettings = false;
		}
	}
}
