/*
 * Converts annotation geometry between image coordinates and device coordinates for a page shown
 * in a scrollable view. Image-to-device first applies the art page's orientation to integer
 * points, then lets the page display convert them for the view. Device-to-image runs the same two
 * steps in reverse order, using the inverse mapping. Rectangle, point, double-point and scalar
 * overloads wrap their input in a small array, reuse the array conversions, then rebuild the
 * result. Scalar and font-size conversions measure how a vector from (0,0) scales, so they follow
 * the same path.
 */
using System;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;
using App.Metadata;

namespace ArtRendering
{
	internal class DeviceCoordinateConverter : CoordinateMapper
	{
		//-------------------------------------------------
		// constructors with the parameters - for internal
		// use only, so not documented. They are used by the
		// rendering methods for creation of overloaded ImGearARTConversions.
		//-------------------------------------------------
		public DeviceCoordinateConverter(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, ImGearARTPage artPage, App.Metadata.IGraphicsTarget context, int offsetLeft, int offsetTop) : base(context) 
		{
			// The view, display and art page are kept for every later conversion. The display and
			// view feed ConvertCoordinates, and the art page supplies the orientation and bounds
			// for the rotation step.
			this.pageView = pageView;
			this.pageDisplay = pageDisplay;
			this.artPage = artPage;
			origin = new ImGearPoint();
			this.offsetLeft = offsetLeft;
			this.offsetTop = offsetTop;
		}

		//-------------------------------------------------
		// overridden methods
		//-------------------------------------------------
		public override IImGearRectangle ToDevice(IImGearRectangle rect) 
		{
			ImGearPoint[] coords = new ImGearPoint[2];

			coords[0].X = rect.Left;
			coords[0].Y = rect.Top;
			coords[1].X = rect.Right;
			coords[1].Y = rect.Bottom;

			// Orientation is applied in image space before the display conversion. ToImage undoes
			// the steps in the opposite order, so swapping them here would break round trips.
			RotatePoints(pageDisplay.Page, pageView, ImGearCoordConvModes.IMAGE_TO_DEVICE, coords);
			pageDisplay.ConvertCoordinates(pageView, ImGearCoordConvModes.IMAGE_TO_DEVICE, coords);

			// Rotation can swap which corner is top-left, so the extent is rebuilt with min and
			// max. For example, converted corners (30,20) and (10,50) give left 10 and top 20.
			int curLeft = System.Math.Min(coords[0].X, coords[1].X);
			int curTop = System.Math.Min(coords[0].Y, coords[1].Y);
			int curRight = System.Math.Max(coords[0].X, coords[1].X);
			int curBottom = System.Math.Max(coords[0].Y, coords[1].Y);

			// Width and height count both edge pixels, so left 10 and right 30 give a width of 21.
			// The origin is subtracted only from the position, not from the size.
			ImGearRectangle curRect = new ImGearRectangle(curLeft - origin.X, curTop - origin.Y, 
				curRight - curLeft + 1, curBottom - curTop + 1);

			return curRect;
		}

		public override IImGearRectangle ToImage(IImGearRectangle rect) 
		{
			ImGearPoint[] coords = new ImGearPoint[2];

			coords[0].X = rect.Left;
			coords[0].Y = rect.Top;
			coords[1].X = rect.Right;
			coords[1].Y = rect.Bottom;

			// Unlike ToDevice, no origin is subtracted here. The result is normalized the same
			// way, with the same inclusive +1 size.
			ToImage(coords);

			return new ImGearRectangle(
				System.Math.Min(coords[0].X, coords[1].X), 
				System.Math.Min(coords[0].Y, coords[1].Y),             
				System.Math.Abs(coords[0].X - coords[1].X) + 1, 
				System.Math.Abs(coords[0].Y - coords[1].Y) + 1);
		}

		public override void ToDevice(Array points)
		{
			// RotatePoints only acts on ImGearPoint arrays, so double-point arrays passed here get
			// the display conversion without the orientation step.
			RotatePoints(pageDisplay.Page, pageView, ImGearCoordConvModes.IMAGE_TO_DEVICE, points);
			pageDisplay.ConvertCoordinates(pageView, ImGearCoordConvModes.IMAGE_TO_DEVICE, points);
		}

		public override void ToImage(Array points)
		{
			// This is the reverse of ToDevice: the display conversion is undone first, then the
			// orientation is removed.
			pageDisplay.ConvertCoordinates(pageView, ImGearCoordConvModes.DEVICE_TO_IMAGE, points);
			RotatePoints(pageDisplay.Page, pageView, ImGearCoordConvModes.DEVICE_TO_IMAGE, points);
		}

		public override IImGearPoint ToDevice(IImGearPoint point)
		{
			ImGearPoint[] coords = new ImGearPoint[1];

			coords[0].X = point.X;
			coords[0].Y = point.Y;

			RotatePoints(pageDisplay.Page, pageView, ImGearCoordConvModes.IMAGE_TO_DEVICE, coords);
			pageDisplay.ConvertCoordinates(pageView, ImGearCoordConvModes.IMAGE_TO_DEVICE, coords);

			// curTop carries the converted X and curLeft the Y. They are passed to the constructor
			// in that order, so the point keeps X first.
			int curTop = coords[0].X - origin.X;
			int curLeft = coords[0].Y - origin.Y;

			ImGearPoint curPoint = new ImGearPoint(curTop, curLeft);
			return curPoint;
		}

		public override IImGearPoint ToImage(IImGearPoint point)
		{
			ImGearPoint[] coords = new ImGearPoint[] { new ImGearPoint(point) };

			ToImage(coords);
			return coords[0];
		}

		public override Double ToDevice(Double value)
		{
			// The value is treated as a length: the sign is dropped, and anything below 0.0001
			// maps to 0.
			value = System.Math.Abs(value);

			if (value < 0.0001)
				return 0;

			// The length is measured as the vector from (0,0) to (value,value) after conversion,
			// which cancels any translation such as scrolling. Since these are double points, no
			// orientation step runs.
			ImGearDoublePoint[] coords = new ImGearDoublePoint[] 
				{ new ImGearDoublePoint(0, 0), new ImGearDoublePoint(value, value) };
			ToDevice(coords);

			double xDist = System.Math.Abs(coords[1].X - coords[0].X);
			double yDist = System.Math.Abs(coords[1].Y - coords[0].Y);

			// The larger axis distance is used, and any nonzero length comes out as at least 1.
			// For example, if the view scales by 0.05, a value of 10 maps to 0.5 on each axis and
			// is raised to 1.
			return System.Math.Max(System.Math.Max(xDist, yDist), 1);
		}

		public override Double ToImage(Double value)
		{
			value = System.Math.Abs(value);

			if (value < 0.0001)
				return 0;

			ImGearDoublePoint[] coords = new ImGearDoublePoint[] 
				{ new ImGearDoublePoint(0, 0), new ImGearDoublePoint(value, value) };
			ToImage(coords);

			double xDist = System.Math.Abs(coords[1].X - coords[0].X);
			double yDist = System.Math.Abs(coords[1].Y - coords[0].Y);

			// The same floor of 1 applies in image units, so a small device length never converts
			// to zero unless it was below 0.0001.
			return System.Math.Max(System.Math.Max(xDist, yDist), 1);
		}

		public override IImGearDoublePoint ToDevice(IImGearDoublePoint point)
		{
			ImGearDoublePoint[] coords = new ImGearDoublePoint[] 
				{ new ImGearDoublePoint(point) };
			ToDevice(coords);
			return coords[0];
		}

		public override IImGearDoublePoint ToImage(IImGearDoublePoint point)
		{
			ImGearDoublePoint[] coords = new ImGearDoublePoint[] 
				{ new ImGearDoublePoint(point) };
			ToImage(coords);
			return coords[0];
		}

		public override float FontSizeToDevice(float fontSize, float destDpi)
		{
			float newFontSize = fontSize;
			// With DisablePPM, the page resolution and view scale are ignored, and points are
			// scaled only by the ratio of ScreenDpi to PointsPerInch.
			if (ImGearART.DisablePPM) 
				newFontSize = fontSize * (CoordinateMapper.ScreenDpi / CoordinateMapper.PointsPerInch); 
			else 
			{
				int pageResolution = GetPageResolution();

				// Turns points into image pixels using the page's dpi. That length is then
				// converted to device pixels, which applies the view's scale and the floor of 1
				// from ToDevice(Double).
				newFontSize = pageResolution * fontSize / (float)CoordinateMapper.PointsPerInch;
				newFontSize = (float)ToDevice(newFontSize);

				// Adjusts for a target whose dpi differs from the screen: a destDpi twice
				// ScreenDpi halves the size. A zero ratio, when destDpi is 0, leaves the size
				// unchanged instead of dividing by zero.
				float res = destDpi / CoordinateMapper.ScreenDpi;
				if (0 != res)
				{
					newFontSize /= res;
				}
				return newFontSize;
			}

			return newFontSize;
		}

		//-------------------------------------------------
		// internal methods
		//-------------------------------------------------
		internal int GetPageResolution()
		{
			if (pageDisplay != null && (pageDisplay.Page != null)) {
				// Only the horizontal dpi of the page image is used. A missing display or page, or
				// a dpi of zero or less, falls back to ScreenDpi.
				int resolution = pageDisplay.Page.DIB.GetHorizontalDpi();
				if (resolution > 0) return resolution; else return (int)ScreenDpi;
			} else
				return (int)ScreenDpi;
		}

		protected override void RotatePoints(ImGearPage page, 
			IImGearScrollableView pageView, ImGearCoordConvModes mode, Array points) 
		{
			// Only integer point arrays are rotated. Double-point arrays, and modes other than the
			// two handled below, pass through unchanged.
			if (!(points is ImGearPoint[]))
				return;

			ImGearPoint[] points2 = (ImGearPoint[])points;

			switch (mode) 
			{
				case ImGearCoordConvModes.IMAGE_TO_DEVICE: 
				{
					ApplyOrientation(page, pageView, mode, points2);
					break;
				}
				case ImGearCoordConvModes.DEVICE_TO_IMAGE: 
				{
					RemoveOrientation(page, pageView, mode, points2);
					break;
				}
			}			
		}

		// Used in the conversion image to view
		internal void ApplyOrientation(ImGearPage page, 
			IImGearScrollableView pageView, 
			ImGearCoordConvModes mode, 
			ImGearPoint[] points) 
		{
			// Only the art page orientation is used here, not the display's. The flip axes come
			// from the art page bounds for this page and view.
			ImGearOrientationModes artOrientation = this.ArtOrientation;

			ImGearRectangle oldRect = artPage.GetPageBounds(page, pageView);
			int imgWidth = oldRect.Width;
			int imgHeight = oldRect.Height;

			for (int i = 0; i < points.Length; i++)
			{
				int newX = points[i].X;
				int newY = points[i].Y;

				int tmpX, tmpY;
				switch (artOrientation)
				{
					case ImGearOrientationModes.TOP_LEFT:
						break;
					// Mirror cases reflect across the bounds: with a width of 100, X 30 becomes
					// 70. Each mirror case is its own inverse, so RemoveOrientation repeats it.
					case ImGearOrientationModes.TOP_RIGHT:
						tmpX = imgWidth - newX;
						newX = tmpX;
						break;
					case ImGearOrientationModes.BOTTOM_RIGHT:
						tmpX = imgWidth - newX;
						tmpY = imgHeight - newY;
						newX = tmpX;
						newY = tmpY;
						break;
					case ImGearOrientationModes.BOTTOM_LEFT:
						tmpY = imgHeight - newY;
						newY = tmpY;
						break;
					// Quarter-turn cases swap axes as well as reflecting. Here X' = width - Y and
					// Y' = height - X, which RemoveOrientation undoes with X = height - Y' and Y =
					// width - X'.
					case ImGearOrientationModes.RIGHT_BOTTOM:
						tmpX = imgWidth - newY;
						tmpY = -newX + imgHeight;
						newX = tmpX;
						newY = tmpY;
						break;
					case ImGearOrientationModes.RIGHT_TOP:
						tmpX = -newY + imgWidth;
						tmpY = newX;
						newX = tmpX;
						newY = tmpY;
						break;
					// This case transposes the point, so (30,70) becomes (70,30).
					case ImGearOrientationModes.LEFT_TOP:
						tmpX = newY;
						tmpY = newX;
						newX = tmpX;
						newY = tmpY;
						break;
					case ImGearOrientationModes.LEFT_BOTTOM:
						tmpX = newY;
						tmpY = -newX + imgHeight;
						newX = tmpX;
						newY = tmpY;
						break;
				}

				points[i].X = newX;
				points[i].Y = newY;
			}
		}

		// Used in the conversion view to image
		private void RemoveOrientation(ImGearPage page, 
			IImGearScrollableView pageView, 
			ImGearCoordConvModes mode, 
			ImGearPoint[] points) 
		{
			ImGearOrientationModes artOrientation = this.ArtOrientation;

			ImGearRectangle oldRect = artPage.GetPageBounds(page, pageView);
			int imgWidth = oldRect.Width;
			int imgHeight = oldRect.Height;

			for (int i = 0; i < points.Length; i++) 
			{
				int newX = points[i].X;
				int newY = points[i].Y;

				int tmpX, tmpY;
				switch (artOrientation) 
				{
					case ImGearOrientationModes.TOP_LEFT:
						break;
					case ImGearOrientationModes.TOP_RIGHT:
						tmpX = imgWidth - newX;
						newX = tmpX;
						break;
					case ImGearOrientationModes.BOTTOM_RIGHT:
						tmpX = imgWidth - newX;
						tmpY = imgHeight - newY;
						newX = tmpX;
						newY = tmpY;
						break;
					case ImGearOrientationModes.BOTTOM_LEFT:
						tmpY = imgHeight - newY;
						newY = tmpY;
						break;
					// Each quarter-turn case inverts its counterpart in ApplyOrientation, using
					// the same width and height. Changing one side without the other breaks round
					// trips.
					case ImGearOrientationModes.RIGHT_BOTTOM:
						tmpX = imgHeight - newY;
						tmpY = imgWidth - newX;
						newX = tmpX;
						newY = tmpY;
						break;
					case ImGearOrientationModes.RIGHT_TOP:
						tmpX = newY;
						tmpY = -newX + imgWidth;
						newX = tmpX;
						newY = tmpY;
						break;
					case ImGearOrientationModes.LEFT_TOP:
						tmpX = newY;
						tmpY = newX;
						newX = tmpX;
						newY = tmpY;
						break;
					case ImGearOrientationModes.LEFT_BOTTOM:
						tmpX = -newY + imgHeight;
						tmpY = newX;
						newX = tmpX;
						newY = tmpY;
						break;
				}
				points[i].X = newX;
				points[i].Y = newY;
			}
		}

		public override ImGearOrientationModes ArtOrientation 
		{
			get 
			{
				// The fold starts from TOP_LEFT, which ApplyOrientation treats as no change, so
				// without an art page no rotation is applied.
				ImGearOrientation artOrientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

				if (artPage != null) 
				{
					// The result of Combine is assigned here, as in the page display step
					// below.
					artOrientation = ImGearOrientation.Combine(artOrientation, artPage.Orientation);
				}
				return artOrientation.Value;
			}
		}

		public override ImGearOrientationModes Orientation
		{
			get 
			{
				// This combines the art page orientation with the display's, unlike
				// ArtOrientation, which leaves the display out.
				ImGearOrientation artOrientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

				if (artPage != null) 
				{
					artOrientation = ImGearOrientation.Combine(artOrientation, artPage.Orientation);
				}

				if (pageDisplay != null) 
				{
					artOrientation = ImGearOrientation.Combine(artOrientation, pageDisplay.Orientation);
				}

				return artOrientation.Value;
			}
		}

		public override ImGearOrientationModes PageOrientation
		{
			get 
			{
				// Reads the page image's own orientation, independent of the art page and the
				// display. It returns TOP_LEFT when the display or page is missing.
				if (pageDisplay != null && (pageDisplay.Page != null)) 
				{
					return pageDisplay.Page.Orientation.Value;
				} 
				else 
					return ImGearOrientationModes.TOP_LEFT;
			}
		}

		//-------------------------------------------------
		// private members
		//-------------------------------------------------
		private ImGearPageDisplay pageDisplay;
		private ImGearARTPage artPage;

		private IImGearScrollableView pageView;
		/// <summary>
		/// Subtracted from the device results of the rectangle and integer point overloads. In this
		/// class, only the constructor sets it.
		/// </summary>
		private ImGearPoint origin;
		private int offsetLeft;
		private int offsetTop;
	}
}
