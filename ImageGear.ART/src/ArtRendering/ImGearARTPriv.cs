/*
 * Declares the two internal contracts that ART marks draw through. The first is a converter
 * between mark (image) coordinates and drawable (device) coordinates, which also scales fonts to a
 * target DPI. The second is a renderer with one Draw overload and one HitTest overload per mark
 * class. ImGearARTPolyline, for example, scales its width and points with
 * ConvertMarkToDrawableValue and ConvertMarkToDrawablePoint on its draw context's converter. It
 * passes itself to the renderer in PaintSelectionLayer. It hit-tests through the page's shared
 * renderer and answers OUTSIDE when none is set.
 */
using System;
using System.Drawing;
using System.Xml.Serialization;
using ImageGear.Core;
using ImageGear.ART;
using ImageGear.ART.XML;

namespace ArtRendering
{
	#region Interfaces
	internal interface IMarkConverter
	{
		int GetScaleDPI();
		float AdjustFontSizeToDevice(float fSize, float fDestDpi);
		float AdjustFontSizeToDevice(float fSize);
		System.Drawing.Font ScaleFontToDevice(ImGearARTXMLfont Font, float fDestDpi);
		System.Drawing.Font ScaleFontToDevice(ImGearARTXMLfont Font);
		/// <summary>
		/// Returns nothing, so converted values can only come back through the elements of the
		/// array passed in; the same holds for the reverse call and for RotatePoints.
		/// </summary>
		void ConvertMarkToDrawable(System.Array array);
		void ConvertDrawableToMark(System.Array array);
		System.Drawing.Rectangle ConvertMarkToDrawableRect(IImGearRectangle rect);
		System.Drawing.Rectangle ConvertDrawableToMarkRect(IImGearRectangle rect);
		System.Drawing.Point ConvertMarkToDrawablePoint(IImGearPoint point);
		/// <summary>
		/// Only this conversion back to mark space returns an ImageGear.Core type; the rectangle
		/// and size counterparts return System.Drawing values and the value conversion returns an
		/// int.
		/// </summary>
		ImGearPoint ConvertDrawableToMarkPoint(IImGearPoint point);
		int ConvertMarkToDrawableValue(int value);
		int ConvertDrawableToMarkValue(int value);
		System.Drawing.Size ConvertMarkToDrawableSize(IImGearSize size);
		System.Drawing.Size ConvertDrawableToMarkSize(IImGearSize size);
		void RotatePoints(ImGearPage page,
			ImageGear.Display.IImGearScrollableView frmWnd, 
			Graphics hdc, ImageGear.Display.ImGearCoordConvModes Mode, 
			Array array);
		ImGearOrientationModes FinalOrientation
		{
			get;
		}
		/// <summary>
		/// Unlike FinalOrientation, this can be set, so callers can change the offset between
		/// conversions.
		/// </summary>
		IImGearPoint OutputOffset
		{
			get;
			set;
		}
	}
	internal interface IMarkRenderer
	{
		void PreDrawMarks(MarkBase parameters);
		void PostDrawMarks(MarkBase parameters);
		void DrawSelection(ImGearARTMark mark, MarkBase parameters, CoordinateMapper converter);
		/// <summary>
		/// The overload is chosen at compile time from the static type of the mark argument; each
		/// mark class passes this, as ImGearARTPolyline does, which routes the call to that class's
		/// own overload.
		/// </summary>
		void Draw(ImGearARTRectangle mark, MarkBase parameters, CoordinateMapper converter);
		void Draw(ImGearARTText mark, MarkBase parameters, CoordinateMapper converter);
		/// <summary>
		/// The page display is passed by ref, so the renderer may replace the caller's variable,
		/// not only change the object it refers to.
		/// </summary>
		void Draw(ImGearARTImage mark, MarkBase parameters, CoordinateMapper converter,
			ref ImageGear.Display.ImGearPageDisplay pageDisplay);
		void Draw(ImGearARTPolygon mark, MarkBase parameters, CoordinateMapper converter);
		void Draw(ImGearARTPolyline mark, MarkBase parameters, CoordinateMapper converter);
		void Draw(ImGearARTLine mark, MarkBase parameters, CoordinateMapper converter);
		void Draw(ImGearARTEllipse mark, MarkBase parameters, CoordinateMapper converter);
		void Draw(ImGearARTRuler mark, MarkBase parameters, CoordinateMapper converter);
		void Draw(ImGearARTProtractor mark, MarkBase parameters, CoordinateMapper converter);
		
		/// <summary>
		/// ImGearARTPolyline.HitTestDevicePoint reaches these overloads through
		/// ImGearARTPage.m_markRenderer and returns OUTSIDE when that field is null.
		/// </summary>
		ImGearARTMarkHitTest HitTest(ImGearARTLine mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
		ImGearARTMarkHitTest HitTest(ImGearARTText mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
		ImGearARTMarkHitTest HitTest(ImGearARTEllipse mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
		ImGearARTMarkHitTest HitTest(ImGearARTPolygon mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
		ImGearARTMarkHitTest HitTest(ImGearARTPolyline mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
		ImGearARTMarkHitTest HitTest(ImGearARTRectangle mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
		ImGearARTMarkHitTest HitTest(ImGearARTRuler mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
		ImGearARTMarkHitTest HitTest(ImGearARTProtractor mark, ImGearDoublePoint point, MarkBase parameters, CoordinateMapper converter);
	}
	#endregion
}
