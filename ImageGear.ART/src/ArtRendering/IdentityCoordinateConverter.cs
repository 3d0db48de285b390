/*
 * Implements the mark converter contract without changing any coordinates. Rects and points are
 * copied field by field. Sizes and scalar values go through that same rect copy. Font sizes pass
 * through unchanged, orientation handling does nothing, and the reported orientation is always
 * TOP_LEFT. The constructor keeps none of its arguments, so the only per-instance state is the
 * output offset point.
 */
using ImageGear.ART;
using ImageGear.ART.XML;
using ImageGear.Core;
using ImageGear.Display;
using System;
using System.Drawing;
using ImgRect = ImageGear.Core.IImGearRectangle;
using ImgSize = ImageGear.Core.IImGearSize;
using ImgPoint = ImageGear.Core.IImGearPoint;
using SDrawRect = System.Drawing.Rectangle;
using SDrawSize = System.Drawing.Size;
using SDrawPoint = System.Drawing.Point;

namespace ArtRendering {
    internal class IdentityCoordinateConverter : IMarkConverter {
        /// <summary>
        /// These are mutable process-wide statics shared by every instance. GetScaleDPI and the
        /// one-argument ScaleFontToDevice read ScreenDpi at call time, so changing it affects all
        /// converters.
        /// </summary>
        public static float ScreenDpi       = 96.0f;
        public static float PointsPerInch   = 72.0f;

        private ImGearPoint outputOffset = new ImGearPoint(0, 0);

        /// <summary>
        /// None of the view, display or device arguments is stored, because no conversion here
        /// needs view, page or device state.
        /// </summary>
        public IdentityCoordinateConverter(IImGearScrollableView frmWnd, ImGearPageDisplay pageDspl, Graphics hdc) {}

        /// <summary>
        /// Truncates ScreenDpi to an int, which gives 96 with the default value.
        /// </summary>
        public int GetScaleDPI() { return (int)IdentityCoordinateConverter.ScreenDpi; }

        /// <summary>
        /// Returns the size as given, with no page-DPI or device-DPI scaling in either overload.
        /// </summary>
        public float AdjustFontSizeToDevice(float fSize) { return fSize; }

        public float AdjustFontSizeToDevice(float fSize, float fDestDpi) { return fSize; }

        public void ConvertMarkToDrawable(Array array) {}

        public void ConvertDrawableToMark(Array array) {}
        
        /// <summary>
        /// Keeps the same origin and size in both directions. No offset, rotation or zoom is
        /// applied.
        /// </summary>
        public SDrawRect ConvertMarkToDrawableRect(ImageGear.Core.IImGearRectangle rect) {
            return new SDrawRect(rect.Left, rect.Top, rect.Width, rect.Height);
        }

        public SDrawRect ConvertDrawableToMarkRect(ImageGear.Core.IImGearRectangle rect) {
            return new SDrawRect(rect.Left, rect.Top, rect.Width, rect.Height);
        }

        public SDrawPoint ConvertMarkToDrawablePoint(ImgPoint point) { 
            SDrawPoint mpoint = new SDrawPoint();
            mpoint.X = point.X;
            mpoint.Y = point.Y;

            return mpoint;
        }

        public ImageGear.Core.ImGearPoint ConvertDrawableToMarkPoint(ImgPoint point) {
            ImageGear.Core.ImGearPoint mpoint = new ImageGear.Core.ImGearPoint();
            mpoint.X = point.X;
            mpoint.Y = point.Y;

            return mpoint;
        }

        /// <summary>
        /// Inputs below 1 are raised to 1 before the size round trip, and the outer Math.Max keeps
        /// the result at least 1. For example, 0 or -5 returns 1, and 7 returns 7.
        /// </summary>
        public int ConvertMarkToDrawableValue(int value) {
            ImageGear.Core.IImGearSize size = new ImageGear.Core.ImGearSize();
            size.cX     = Math.Max(value, 1);
            size.cY     = Math.Max(value, 1);
            SDrawSize _size = ConvertMarkToDrawableSize(size);
            return Math.Max(Math.Max(_size.Width, _size.Height), 1);
        }

        public int ConvertDrawableToMarkValue(int value) {
            ImageGear.Core.IImGearSize size = new ImageGear.Core.ImGearSize();
            size.cX     = Math.Max(value, 1);
            size.cY     = Math.Max(value, 1);
            SDrawSize _size = ConvertDrawableToMarkSize(size);
            return Math.Max(Math.Max(_size.Width, _size.Height), 1);
        }

        /// <summary>
        /// Builds a rect at the origin and reads back its width and height, so the result always
        /// equals the input size.
        /// </summary>
        public SDrawSize ConvertMarkToDrawableSize(ImgSize size) {

            ImageGear.Core.ImGearRectangle rect = new ImageGear.Core.ImGearRectangle(0, 0, size.cX, size.cY);
            SDrawRect _rect = ConvertMarkToDrawableRect(rect);
            SDrawSize _size = new Size(_rect.Width, _rect.Height);
            return _size;
        }

        public SDrawSize ConvertDrawableToMarkSize(ImgSize size) {

            ImageGear.Core.ImGearRectangle rect = new ImageGear.Core.ImGearRectangle(0, 0, size.cX, size.cY);
            SDrawRect _rect = ConvertDrawableToMarkRect(rect);
            SDrawSize _size = new Size(_rect.Width, _rect.Height);
            return _size;
        }

        /// <summary>
        /// The setter copies X and Y into the owned point instead of keeping the caller's object,
        /// so later changes to the passed object do not reach this converter.
        /// </summary>
        public ImgPoint OutputOffset { 
            get {
                return outputOffset;
            }
            set {
                this.outputOffset.X = value.X;
                this.outputOffset.Y = value.Y;
            }
        }

        /// <summary>
        /// Rotate points into different orientations and coordinates spaces.
        /// </summary>
        public void RotatePoints(ImGearPage page,
                                 IImGearScrollableView frmWnd,
                                 Graphics hdc,
                                 ImGearCoordConvModes Mode,
                                 Array array) {
            // Does nothing: points keep the orientation they arrived in.
            return;
        }

        /// <summary>
        /// Read-only property.  Returns the final orientation, which is
        /// always the unrotated orientation.
        /// </summary>
        public ImGearOrientationModes FinalOrientation {
            // Builds a new TOP_LEFT orientation on every read.
            get {
                ImGearOrientation viewOrient = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);
                return viewOrient.Value;
            }
        }

        public Font ScaleFontToDevice(ImGearARTXMLfont Font) { return ScaleFontToDevice(Font, IdentityCoordinateConverter.ScreenDpi); }

        /// <summary>
        /// fDestDpi is not used. The font takes the XML size in the Font constructor's default unit
        /// (points), with the stored style value cast straight to FontStyle.
        /// </summary>
        public Font ScaleFontToDevice(ImGearARTXMLfont Font, float fDestDpi) {
            Font   Fnt = null;

            Fnt = new Font(Font.Name, Font.Size, (FontStyle)Font.Style);

            return Fnt;
        }

    }
}
