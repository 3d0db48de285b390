/*
 * Draws marks over a scrollable page view and hit-tests a device point against them. Both
 * operations take the same graphics target and the same left and top offsets. Scale settings are
 * passed untyped, and HitTest returns an integer.
 */
using App.Metadata;
using ImageGear.Core;
using ImageGear.Display;

namespace Overlays;

internal interface IMarkOverlay
{
	void DrawMarks(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, IGraphicsTarget context, int offsetLeft, int offsetTop, bool doPrint, object scaleSettings);

	int HitTest(ImGearDoublePoint devicePoint, IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, IGraphicsTarget context, int offsetLeft, int offsetTop);
}
