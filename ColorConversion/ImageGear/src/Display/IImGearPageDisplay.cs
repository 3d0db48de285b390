using ImageGear.Core;

namespace ImageGear.Display
{
	/// <summary>
	/// A page display as annotations and format writers see it: the page, its annotation page and
	/// the layout, orientation and background it is drawn with.
	/// </summary>
	public interface IImGearPageDisplay
	{
		ImGearPage Page { get; set; }

		ImGearAnnotationPage ARTPage { get; set; }

		IImGearLayout Layout { get; }

		IImGearOrientation Orientation { get; }

		IImGearBackground Background { get; }

		object InternalUseOnly();
	}
}
