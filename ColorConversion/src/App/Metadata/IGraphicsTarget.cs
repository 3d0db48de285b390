/*
 * Abstracts a drawing surface: its measuring unit, visible clip bounds, pixel density on each
 * axis, rectangle fills, image drawing, and access to a device-context handle.
 */
using System;
using System.Drawing;
using ImageGear.Core;

namespace App.Metadata;

internal interface IGraphicsTarget
{
	GraphicsUnit PageUnit { get; set; }

	ImGearRectangle VisibleClipBounds { get; }

	float PixelsPerMeterX { get; }

	float PixelsPerMeterY { get; }

	void FillRectangle(Color lpBkColor, int x, int y, int width, int height);

	void DrawImage(Image image, int x, int y);

	IntPtr GetHdc();

	void ReleaseHdc(IntPtr hdc);
}
