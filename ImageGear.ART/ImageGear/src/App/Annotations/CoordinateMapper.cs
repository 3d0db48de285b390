/*
 * Supplies an identity conversion between page and display coordinates for annotations: every
 * mapping method returns its input unchanged or leaves the array untouched, and all three
 * orientation properties report TOP_LEFT. Subclasses override only the conversions they need. The
 * int mappings route through the double ones, so overriding MapValueToDisplay or MapValueToPage
 * also changes MapIntToDisplay and MapIntToPage.
 */
using System;
using ImageGear.ART.NotateXpress.Xml;
using ImageGear.Core;
using ImageGear.Display;

namespace App.Annotations
{
	abstract class CoordinateMapper
	{
		/// <summary>
		/// Surface passed to the constructor and kept for subclasses; nothing in this class reads
		/// it.
		/// </summary>
		protected IDrawSurface Context;

		public CoordinateMapper(IDrawSurface surface)
		{
			this.Context = surface;
		}

        /// <summary>
        /// These are static, so assigning either value affects every mapper instance.
        /// </summary>
        public static float ScreenDpi = 96f;
        public static float PointsPerInch = 72f;
        
        public virtual IImGearRectangle MapRectangleToDisplay(IImGearRectangle rect)
		{
			return rect;
		}
        public virtual IImGearRectangle MapRectangleToPage(IImGearRectangle rect)
		{
			return rect;
		}
		public virtual void MapArrayToDisplay(System.Array points)
		{
		}
		public virtual void MapArrayToPage(System.Array points)
		{
		}
        public virtual IImGearPoint MapPointToDisplay(IImGearPoint point)
		{
			return point;
		}
        public virtual IImGearPoint MapPointToPage(IImGearPoint point)
		{
			return point;
		}
		public virtual double MapValueToDisplay(double value)
		{
			return value;
		}
		public virtual double MapValueToPage(double value)
		{
			return value;
		}
		/// <summary>
		/// The cast truncates toward zero, so an override that maps 10 to 12.9 yields 12 here, and
		/// one that gives -2.5 yields -2.
		/// </summary>
		public virtual int MapIntToDisplay(int value)
		{
			return (int) MapValueToDisplay((double) value);
		}
		public virtual int MapIntToPage(int value)
		{
			return (int) this.MapValueToPage((double) value);
		}
        public virtual IImGearDoublePoint MapDoublePointToDisplay(IImGearDoublePoint point)
		{
			return point;
		}
        public virtual IImGearDoublePoint MapDoublePointToPage(IImGearDoublePoint point)
		{
			return point;
		}
		public virtual float AdjustResolution(float value, float resolution)
		{
			return value;
		}
        protected virtual void OnPageMapping(ImGearPage page, IImGearScrollableView view, ImGearCoordConvModes mode, Array points)
		{
		}

		public virtual ImGearOrientationModes DefaultOrientation
		{
			get
			{
				return ImGearOrientationModes.TOP_LEFT;
			}
		}
        public virtual ImGearOrientationModes FallbackOrientation
		{
			get
			{
				return ImGearOrientationModes.TOP_LEFT;
			}
		}
        public virtual ImGearOrientationModes AlternateOrientation
		{
			get
			{
				return ImGearOrientationModes.TOP_LEFT;
			}
		}
	}
}
