/*
 * Exposes an object's bounding rectangle as a read-only ImageGear rectangle.
 */
using ImageGear.Core;

namespace App.Metadata;

internal interface IBoundedObject
{
	IImGearRectangle Rect { get; }
}
