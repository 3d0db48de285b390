/*
 * Holds the state that rendering shares: the target surface, device and window rectangles,
 * orientation, an optional background colour kept as three bytes with a flag, and a content buffer
 * read from an offset.
 */
using System;
using ImageGear.Core;

namespace App.Metadata;

internal interface IRenderContext
{
	IGraphicsTarget Graphics { get; set; }

	IImGearRectangle DeviceRect { get; }

	IImGearRectangle WindowRect { get; }

	ImGearOrientationModes OrientationMode { get; set; }

	IntPtr HWND { get; set; }

	byte BkRed { get; set; }

	byte BkGreen { get; set; }

	byte BkBlue { get; set; }

	bool IsBkGnd { get; set; }

	byte[] Content { get; set; }

	int ContentOffset { get; set; }

	int RenderingDepth { get; set; }
}
