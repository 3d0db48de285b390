/*
 * Converts rectangles, points, lengths and font sizes between image coordinates and device
 * coordinates for mark painting and hit testing. In this base class every conversion returns its
 * input unchanged, and every orientation reports TOP_LEFT, so a subclass overrides only what it
 * needs. The integer overloads go through the double overloads, so overriding the double pair also
 * changes integer results. The graphics target passed to the constructor is kept for subclasses.
 */
using System;
using ImageGear.Core;
using ImageGear.Display;
using App.Metadata;

namespace ArtRendering
{
	internal abstract class CoordinateMapper
	{
		protected App.Metadata.IGraphicsTarget context;

		public CoordinateMapper(App.Metadata.IGraphicsTarget context)
		{
			this.context = context;
		}

		public virtual IImGearRectangle ToDevice(IImGearRectangle rect)
		{
			return rect;
		}

		public virtual IImGearRectangle ToImage(IImGearRectangle rect)
		{
			return rect;
		}

		public virtual void ToDevice(Array points)
		{
		}

		public virtual void ToImage(Array points)
		{
		}

		public virtual IImGearPoint ToDevice(IImGearPoint point)
		{
			return point;
		}

		public virtual IImGearPoint ToImage(IImGearPoint point)
		{
			return point;
		}

		public virtual double ToDevice(double value)
		{
			return value;
		}

		public virtual double ToImage(double value)
		{
			return value;
		}

		public virtual int ToDevice(int value)
		{
			// The cast truncates toward zero. If an override maps 5 to 7.9, this returns 7; a
			// result of -7.9 becomes -7.
			return (int)ToDevice((double)value);
		}

		public virtual int ToImage(int value)
		{
			return (int)ToImage((double)value);
		}

		public virtual IImGearDoublePoint ToDevice(IImGearDoublePoint point)
		{
			return point;
		}

		public virtual IImGearDoublePoint ToImage(IImGearDoublePoint point)
		{
			return point;
		}

		/// <summary>
		/// The base ignores destDpi and returns the size it was given.
		/// </summary>
		public virtual float FontSizeToDevice(float fontSize, float destDpi)
		{
			return fontSize;
		}

		protected virtual void RotatePoints(ImGearPage page, IImGearScrollableView pageView, ImGearCoordConvModes mode, Array array)
		{
		}

		public virtual ImGearOrientationModes ArtOrientation
		{
			get
			{
				return ImGearOrientationModes.TOP_LEFT;
			}
		}

		public virtual ImGearOrientationModes Orientation
		{
			get
			{
				return ImGearOrientationModes.TOP_LEFT;
			}
		}

		public virtual ImGearOrientationModes PageOrientation
		{
			get
			{
				return ImGearOrientationModes.TOP_LEFT;
			}
		}

		/// <summary>
		/// Static, so every mapper shares these values; 96 pixels per inch against 72 points per
		/// inch is 4/3 pixels per point.
		/// </summary>
		public static float ScreenDpi = 96f;

		public static float PointsPerInch = 72f;
	}
}
