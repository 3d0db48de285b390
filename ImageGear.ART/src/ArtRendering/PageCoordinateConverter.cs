/*
 * Converts annotation geometry between mark (image) space and drawable (device) space for one page
 * display. Going mark to drawable, points are first mapped through the art page's orientation
 * within the page bounds, then converted by ImGearPageDisplay.ConvertCoordinates in
 * IMAGE_TO_DEVICE mode, and the output offset is subtracted. Going drawable to mark, the input
 * offsets are removed first, then DEVICE_TO_IMAGE conversion runs, then the inverse orientation
 * mapping. Rect, point, size and scalar conversions build on these steps through one shared
 * two-point buffer. Font sizing turns point sizes at the page DPI into display-scaled pixels,
 * divided by the destination-to-screen DPI ratio.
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
    internal class PageCoordinateConverter : IMarkConverter {
        /// <summary>
        /// These are mutable process-wide statics read at call time by GetScaleDPI, the font-size
        /// math and the DPI ratio.
        /// </summary>
        public static float ScreenDpi      = 96.0f;
        public static float PointsPerInch  = 72.0f;

        /// <summary>
        /// Scratch buffer reused by every rect and point conversion. Its elements are written in
        /// place, so each call overwrites the previous contents. Rect conversions fill both slots
        /// with opposite corners, while point conversions write only slot 0 but still pass both
        /// entries on.
        /// </summary>
        private ImGearPoint[]               convPoints = new ImGearPoint[2];  // for coordinate conversion only
        private IImGearScrollableView          scrollView = null;
        private ImGearARTPage               artPage = null;
        private Graphics                    graphics = null;
        /// <summary>
        /// Mark space is handled as image space and drawable space as device space. RotatePoints
        /// dispatches on exactly these two mode values.
        /// </summary>
        private ImGearCoordConvModes        markToDrawableMode = ImGearCoordConvModes.IMAGE_TO_DEVICE;
        private ImGearCoordConvModes        drawableToMarkMode = ImGearCoordConvModes.DEVICE_TO_IMAGE;
        private ImGearPageDisplay           pageDisplay = null;
        /// <summary>
        /// Drawable-side origin shift that is subtracted from incoming drawable coordinates before
        /// device-to-image conversion. It is never applied in the mark-to-drawable direction.
        /// </summary>
        private int offsetLeft = 0;
        private int offsetTop = 0;
        /// <summary>
        /// Subtracted from outgoing drawable coordinates after image-to-device conversion. It
        /// applies only in the direction opposite to offsetLeft/offsetTop.
        /// </summary>
        private ImGearPoint outputOffset = new ImGearPoint(0, 0);

        /// <summary>
        /// Being private, this constructor means outside code must supply the view, display and art
        /// page.
        /// </summary>
        private PageCoordinateConverter()
        {}

        /// <summary>
        /// pageDspl must be non-null because every conversion uses it without a check. artPage must
        /// be non-null for point arrays, because the orientation helpers read it unguarded. hdc
        /// supplies DpiX for the default font overloads.
        /// </summary>
        public PageCoordinateConverter(IImGearScrollableView frmWnd, ImGearPageDisplay pageDspl, ImGearARTPage artPage, Graphics hdc, int offLeft, int offTop) {
            scrollView = frmWnd;
            graphics = hdc;
            this.artPage = artPage;
            pageDisplay = pageDspl;
            offsetLeft = offLeft;
            offsetTop = offTop;
        }

        /// <summary>
        /// Example: a page whose DIB reports 300 dpi returns 300. With no display, no page, or a
        /// reported DPI of 0 or below, it falls back to ScreenDpi (96 by default).
        /// </summary>
        public int GetScaleDPI() {
            if (null != pageDisplay && null != pageDisplay.Page) {
                int nPageDPI = pageDisplay.Page.DIB.GetHorizontalDpi();
                if (0 < nPageDPI) {
                    return nPageDPI;
                }
            }
            return (int)PageCoordinateConverter.ScreenDpi;
        }

        public float AdjustFontSizeToDevice(float fSize) { return AdjustFontSizeToDevice(fSize, graphics.DpiX); }

        /// <summary>
        /// Worked example: 12 pt on a 300 dpi page gives 300*12/72+0.5 = 50.5, which the int cast
        /// below turns into 50. That value is then scaled by the display through
        /// ConvertMarkToDrawableValue, which never returns less than 1. Finally it is divided by
        /// fDestDpi/96, so a 192 dpi destination halves it and 96 leaves it unchanged. If fDestDpi
        /// is 0, the ratio is 0 and the division is skipped.
        /// </summary>
        public float AdjustFontSizeToDevice(float fSize, float fDestDpi) {
            int nScaleDPI = GetScaleDPI();
            fSize = (float)(nScaleDPI * fSize / PageCoordinateConverter.PointsPerInch + 0.5);

            fSize = ConvertMarkToDrawableValue((int)fSize);

            float fttodDpiRatio = fDestDpi / PageCoordinateConverter.ScreenDpi;
            if (0.0 != fttodDpiRatio) {
                fSize /= fttodDpiRatio;
            }
            return fSize;
        }

        public Font ScaleFontToDevice(ImGearARTXMLfont Font) { return ScaleFontToDevice(Font, graphics.DpiX); }

        /// <summary>
        /// Returns null when the Font constructor rejects the computed size, because that
        /// ArgumentException is caught below. Callers must therefore handle a null font.
        /// </summary>
        public Font ScaleFontToDevice(ImGearARTXMLfont Font, float fDestDpi) {
            Font   Fnt = null;
            float  fSize = Font.Size;

            // If either the global switch or the font's own flag is set, the magnitude of the raw
            // size is used in the constructor's default unit, with no page-DPI or display scaling.
            if (ImGearART.DisablePPM || Font.DisablePPM) {
                Fnt = new Font(Font.Name, Math.Abs(fSize), (FontStyle)Font.Style);
            } else {
                // The legacy path skips the page-DPI step. It rounds the size, maps it as a square
                // size through the display, takes the larger side, then divides by the destination
                // DPI ratio. For example, if the display maps 12x12 to 24x24, a 96 dpi destination
                // gets 24 pixels.
                if (ImGearART.IsLegacyFontScalingEnabled) {
                    ImageGear.Core.IImGearSize size = new ImageGear.Core.ImGearSize();
                    size.cX     = (int)(fSize + 0.5);
                    size.cY     = (int)(fSize + 0.5);
                    SDrawSize _size = ConvertMarkToDrawableSize(size);
                    fSize = Math.Max(_size.Width, _size.Height);

                    float fttodDpiRatio = fDestDpi / PageCoordinateConverter.ScreenDpi;
                    if (0.0 != fttodDpiRatio) {
                        fSize /= fttodDpiRatio;
                    }
                } else {
                    fSize = AdjustFontSizeToDevice(fSize, fDestDpi);
                }

                try {
                    // Pixel units are used because the size is already in device pixels at this
                    // point. Math.Abs drops any sign carried by the stored size.
                    Fnt = new Font(Font.Name, Math.Abs(fSize), (FontStyle)Font.Style, GraphicsUnit.Pixel);
                } catch (ArgumentException) {
                }
            }

            return Fnt;
        }

        /// <summary>
        /// Orientation mapping runs first in page space, then display conversion to device space.
        /// ConvertDrawableToMark runs the same two steps in reverse order, so a round trip returns
        /// to mark space. Only ImGearPoint[] arrays are orientation-mapped, and these array forms
        /// apply neither offsetLeft/offsetTop nor outputOffset.
        /// </summary>
        public void ConvertMarkToDrawable(Array array) {
            RotatePoints(pageDisplay.Page, scrollView, graphics, markToDrawableMode, array);
            pageDisplay.ConvertCoordinates(scrollView, graphics, markToDrawableMode, array);
        }

        public void ConvertDrawableToMark(Array array) {
            pageDisplay.ConvertCoordinates(scrollView, graphics, drawableToMarkMode, array);
            RotatePoints(pageDisplay.Page, scrollView, graphics, drawableToMarkMode, array);
        }

        /// <summary>
        /// Convert a rect in mark coordinates to drawable rect
        /// in the current view.
        /// </summary>
        public SDrawRect ConvertMarkToDrawableRect(ImgRect rect) {
            // Opposite corners go into the two scratch slots so that both pass through orientation
            // mapping and display conversion together.
            convPoints[0].X = rect.Left;
            convPoints[0].Y = rect.Top;
            convPoints[1].X = rect.Right;
            convPoints[1].Y = rect.Bottom;

            RotatePoints(pageDisplay.Page, scrollView, graphics, markToDrawableMode, convPoints);
            pageDisplay.ConvertCoordinates(scrollView, graphics, markToDrawableMode, convPoints);

            // Orientation mapping can swap corners. For example, TOP_RIGHT on a 100-wide page maps
            // Left 10 and Right 30 to 90 and 70, so min/max rebuild a normalized rect.
            int left    = Math.Min(convPoints[0].X, convPoints[1].X);
            int top     = Math.Min(convPoints[0].Y, convPoints[1].Y);
            int right   = Math.Max(convPoints[0].X, convPoints[1].X);
            int bottom  = Math.Max(convPoints[0].Y, convPoints[1].Y);
            // Width and height count both edge coordinates (right - left + 1). outputOffset then
            // moves the rect into the caller's drawing surface.
            return new SDrawRect(left - outputOffset.X, top - outputOffset.Y, right - left + 1, bottom - top + 1);
        }

        public SDrawRect ConvertDrawableToMarkRect(ImgRect rect) {
            // Works on the passed rect object itself: it is shifted here and then overwritten
            // below with mark-space corners, so the caller's rect holds the mark result after
            // return.
            rect.Offset(-offsetLeft, -offsetTop);
            convPoints[0].X = rect.Left;
            convPoints[0].Y = rect.Top;
            convPoints[1].X = rect.Right;
            convPoints[1].Y = rect.Bottom;

            // Runs in the reverse order of the mark-to-drawable path: display conversion first,
            // then inverse orientation mapping.
            pageDisplay.ConvertCoordinates(scrollView, graphics, drawableToMarkMode, convPoints);
            RotatePoints(pageDisplay.Page, scrollView, graphics, drawableToMarkMode, convPoints);
            
            rect.Left   = Math.Min(convPoints[0].X, convPoints[1].X);
            rect.Top    = Math.Min(convPoints[0].Y, convPoints[1].Y);
            rect.Right  = Math.Max(convPoints[0].X, convPoints[1].X);
            rect.Bottom = Math.Max(convPoints[0].Y, convPoints[1].Y);
            return new SDrawRect(rect.Left, rect.Top, rect.Width, rect.Height);
        }

        public SDrawPoint ConvertMarkToDrawablePoint(ImgPoint point) {

            // Only slot 0 is filled. Slot 1 keeps whatever an earlier rect conversion left there,
            // and it is also mapped and converted because the whole buffer is passed on.
            convPoints[0].X = point.X;
            convPoints[0].Y = point.Y;
            RotatePoints(pageDisplay.Page, scrollView, graphics, markToDrawableMode, convPoints);
            pageDisplay.ConvertCoordinates(scrollView, graphics, markToDrawableMode, convPoints);
            
            // outputOffset is removed after conversion, as in ConvertMarkToDrawableRect.
            int   xPt = convPoints[0].X - outputOffset.X;
            int   yPt = convPoints[0].Y - outputOffset.Y;
            return new Point(xPt, yPt);
        }

        public ImGearPoint ConvertDrawableToMarkPoint(ImgPoint point) {
            // Input offsets are removed before any conversion. Nothing is done with outputOffset
            // in this direction.
            convPoints[0].X = point.X - offsetLeft;
            convPoints[0].Y = point.Y - offsetTop;

            pageDisplay.ConvertCoordinates(scrollView, graphics, drawableToMarkMode, convPoints);
            RotatePoints(pageDisplay.Page, scrollView, graphics, drawableToMarkMode, convPoints);
            ImGearPoint pt = new ImGearPoint();
            pt.X = convPoints[0].X;
            pt.Y = convPoints[0].Y;
            return pt;
        }

        /// <summary>
        /// Treats a scalar length as a square size. For example, 0 becomes a 1x1 size, the larger
        /// converted side is kept, and the result is at least 1.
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
        /// Delegates straight to the display's size overload. Orientation mapping and outputOffset
        /// are not applied here.
        /// </summary>
        public SDrawSize ConvertMarkToDrawableSize(ImgSize size) {
            return pageDisplay.ConvertCoordinates(scrollView, graphics, markToDrawableMode, size);
        }

        public SDrawSize ConvertDrawableToMarkSize(ImgSize size) {
            // Goes through ConvertDrawableToMarkRect, so offsetLeft/offsetTop, device-to-image
            // conversion and inverse orientation mapping all act on this origin rect before its
            // width and height are read.
            ImageGear.Core.ImGearRectangle rect = new ImageGear.Core.ImGearRectangle(0, 0, size.cX, size.cY);
            SDrawRect _rect = ConvertDrawableToMarkRect(rect);
            SDrawSize _size = new Size(_rect.Width, _rect.Height);
            return _size;
        }

        public ImgPoint OutputOffset { 
            get {
                return outputOffset;
            }
            set {
                // Copies X and Y into the owned point instead of keeping the caller's object.
                this.outputOffset.X = value.X;
                this.outputOffset.Y = value.Y;
            }
        }

        /// <summary>
        /// Read-only property.  Returns the final orientation, the view's
        /// orientation combined with the page orientation.
        /// </summary>
        public ImGearOrientationModes FinalOrientation {
            get {
                // Combines in this order: TOP_LEFT, then the art page orientation, then the
                // display orientation. A null part is skipped, so with neither present the result
                // is TOP_LEFT.
                ImGearOrientation viewOrient = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);
                if (null != artPage) {
                    viewOrient = ImGearOrientation.CombineModes(viewOrient.Value, artPage.Orientation.Value);
                }
                if (null != pageDisplay) {
                    viewOrient = ImGearOrientation.Combine(viewOrient, pageDisplay.Orientation);
                }
                return viewOrient.Value;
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
            // Only ImGearPoint[] arrays are mapped, and only for IMAGE_TO_DEVICE and
            // DEVICE_TO_IMAGE. Any other array type or mode leaves the points untouched.
            if (array is ImGearPoint[]) {
                ImGearPoint[] points = (ImGearPoint[])array;
                switch (Mode) {
                case ImGearCoordConvModes.IMAGE_TO_DEVICE:
                    MapPointsForwardOrientation(page, frmWnd, hdc, Mode, points);
                    break;
                case ImGearCoordConvModes.DEVICE_TO_IMAGE:
                    MapPointsInverseOrientation(page, frmWnd, hdc, Mode, points);
                    break;
                }
            }
            return;
        }

        /// <summary>
        /// Maps points from page orientation into the view by swapping
        /// and flipping coordinates.
        /// </summary>
        internal void MapPointsForwardOrientation(ImGearPage page,
                                       IImGearScrollableView frmWnd,
                                       Graphics hdc,
                                       ImGearCoordConvModes Mode,
                                       ImageGear.Core.ImGearPoint[] points) {

            // The orientation comes only from the art page. The page display's orientation is not
            // consulted here.
            ImGearOrientationModes finalMode = artPage.Orientation.Value;

            // Flips and swaps are measured against these page-bounds dimensions. The inverse
            // mapping reads the same bounds, which is what lets it undo this step.
            ImGearRectangle roiRect = artPage.GetPageBounds(page, frmWnd);
            int width   = roiRect.Width;
            int height  = roiRect.Height;

            for (int i = 0; i < points.Length; i++) {
                int x = points[i].X;
                int y = points[i].Y;

                switch (finalMode) {
                case ImGearOrientationModes.TOP_LEFT:
                    break;
                // Example: with width 100, x 10 becomes 90. Applying it again restores 10, so the
                // inverse case uses the same formula.
                case ImGearOrientationModes.TOP_RIGHT:
                    x = width - x;
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    x = width - x;
                    y = height - y;
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    y = height - y;
                    break;
                case ImGearOrientationModes.RIGHT_BOTTOM:                 
                    // For a 100x50 region, the point (10,20) maps to (80,40). The inverse
                    // mapping's RIGHT_BOTTOM case maps it back to (10,20).
                    int temp1 = width - y;
                    int temp2 = -x + height;
                    x = temp1;
                    y = temp2;
                    break;
                // Example: (10,20) with width 100 becomes (80,10).
                case ImGearOrientationModes.RIGHT_TOP:
                    int temp3 = -y + width;
                    int temp4 = x;
                    x = temp3;
                    y = temp4;
                    break;
                // A plain transpose, which is its own inverse.
                case ImGearOrientationModes.LEFT_TOP:
                    int temp5 = y;
                    int temp6 = x;
                    x = temp5;
                    y = temp6;
                    break;
                // Example: (10,20) with height 50 becomes (20,40).
                case ImGearOrientationModes.LEFT_BOTTOM:
                    int temp7 = y;
                    int temp8 = -x + height;
                    x = temp7;
                    y = temp8;
                    break;
                }

                // The result is written back into the caller's array in place.
                points[i].X = x;
                points[i].Y = y;

            } // for (int i = 0; i < points.Length; i++) {
        }

        /// <summary>
        /// Rotates points around the page center with trigonometry,
        /// then applies the orientation's flips.
        /// </summary>
        internal void RotatePointsWithFlips(ImGearPage page,
                                           IImGearScrollableView frmWnd,
                                           Graphics hdc,
                                           ImGearCoordConvModes Mode,
                                           ImGearPoint[] points) {

            ImGearOrientationModes finalMode = artPage.Orientation.Value;

            ImGearRectangle roiRect = artPage.GetPageBounds(page, frmWnd);
            int width   = roiRect.Width;
            int height  = roiRect.Height;

            double angle = 0.0;
            bool   trans = false;
            double dx;
            double dy;
            double cosX;
            double sinX;
            double rad;
            double rotCentX;
            double rotCentY;
            bool xFlip = false;
            bool yFlip = false;
            int x;
            int y;
            int w;

            // Mirrored modes only set a flip. BOTTOM_RIGHT rotates 180 degrees. Axis-swapping
            // modes rotate 90 or 270 degrees, set trans, and some also flip Y. TOP_LEFT returns at
            // once with the points unchanged.
            switch (finalMode) {
            case ImGearOrientationModes.TOP_LEFT:
                return;
            case ImGearOrientationModes.TOP_RIGHT:
                xFlip = true;
                break;
            case ImGearOrientationModes.BOTTOM_RIGHT:
                angle = 180.0;
                break;
            case ImGearOrientationModes.BOTTOM_LEFT:
                yFlip = true;
                break;
            case ImGearOrientationModes.LEFT_TOP:
                angle = 270.0;
                trans = true;
                yFlip = true;
                break;
            case ImGearOrientationModes.RIGHT_TOP:
                angle = 90.0;
                trans = true;
                break;
            case ImGearOrientationModes.RIGHT_BOTTOM:
                angle = 90.0;
                trans = true;
                yFlip = true;
                break;
            case ImGearOrientationModes.LEFT_BOTTOM:
                angle = 270.0;
                trans = true;
                break;
            }

            x = width;
            y = height;
  
            rad     = angle * Math.PI / 180.0; // calculate rads from degrees
            cosX    = Math.Cos(rad);      
            sinX    = Math.Sin(rad);
            // The rotation centre is the middle of the unrotated page bounds, (width/2, height/2).
            rotCentX = x / 2.0;        
            rotCentY = y / 2.0;

            for (w = 0; w < points.Length; w++) {
                // When axes are swapped, X is measured from height/2 and Y from width/2, and the
                // result is then re-centred on (width/2, height/2).
                if (trans) {
                    dx = points[w].X - rotCentY;
                    dy = points[w].Y - rotCentX;
                } else {
                    dx = points[w].X - rotCentX;
                    dy = points[w].Y - rotCentY;
                }

                // This is the standard 2D rotation about the centre. The int casts truncate toward
                // zero rather than round.
                points[w].X = (int)(dx * cosX - dy * sinX + rotCentX);
                points[w].Y = (int)(dx * sinX + dy * cosX + rotCentY);

                // After an axis swap, the box's extents trade places, so X flips against the
                // height and Y flips against the width.
                if (trans) {
                    if (xFlip) {
                        points[w].X = y - points[w].X;
                    }
                    if (yFlip) {
                        points[w].Y = x - points[w].Y;
                    }
                } else {
                    if (xFlip) {
                        points[w].X = x - points[w].X;
                    }
                    if (yFlip) {
                        points[w].Y = y - points[w].Y;
                    }
                }
            }
        }

        /// <summary>
        /// Maps points from the view back into page orientation by swapping
        /// and flipping coordinates.
        /// </summary>
        internal void MapPointsInverseOrientation(ImGearPage page,
                                       IImGearScrollableView frmWnd,
                                       Graphics hdc,
                                       ImGearCoordConvModes Mode,
                                       ImGearPoint[] points) {

            // Each case undoes the matching case of MapPointsForwardOrientation for the same page
            // bounds.
            ImGearOrientationModes finalMode = artPage.Orientation.Value;

            ImGearRectangle roiRect = artPage.GetPageBounds(page, frmWnd);
            int width   = roiRect.Width;
            int height  = roiRect.Height;

            for (int i = 0; i < points.Length; i++) {
                int x = points[i].X;
                int y = points[i].Y;

                switch (finalMode) {
                case ImGearOrientationModes.TOP_LEFT:
                    break;
                case ImGearOrientationModes.TOP_RIGHT:
                    x = width - x;
                    break;
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    x = -x + width;
                    y = -y + height;
                    break;
                case ImGearOrientationModes.BOTTOM_LEFT:
                    y = height - y;
                    break;
                case ImGearOrientationModes.LEFT_TOP:
                    int temp1 = y;
                    int temp2 = x;
                    x = temp1;
                    y = temp2;
                    break;
                // Example: the forward RIGHT_TOP result (80,10) with width 100 maps back to
                // (10,20).
                case ImGearOrientationModes.RIGHT_TOP:
                    int temp3 = y;
                    int temp4 = -x + width;
                    x = temp3;
                    y = temp4;
                    break;
                // Example: (80,40) in a 100x50 region maps back to (50-40, 100-80) = (10,20).
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    int temp5 = height - y;
                    int temp6 = width - x;
                    x = temp5;
                    y = temp6;
                    break;
                // Example: the forward LEFT_BOTTOM result (20,40) with height 50 maps back to
                // (10,20).
                case ImGearOrientationModes.LEFT_BOTTOM:
                    int temp7 = -y + height;
                    int temp8 = x;
                    x = temp7;
                    y = temp8;
                    break;
                }

                // The result is written back into the caller's array in place.
                points[i].X = x;
                points[i].Y = y;
            }
        }

        /// <summary>
        /// Rotates points around the page center with trigonometry,
        /// without flips.
        /// </summary>
        internal void RotatePointsAroundCenter(ImGearPage page,
                                           IImGearScrollableView frmWnd,
                                           Graphics hdc,
                                           ImGearCoordConvModes Mode,
                                           ImGearPoint[] points) {

            ImGearOrientationModes finalMode = artPage.Orientation.Value;

            ImGearRectangle roiRect = artPage.GetPageBounds(page, frmWnd);

            double angle = 0.0;
            bool   trans = false;
            double dx;
            double dy;
            double cosX;
            double sinX;
            double rad;
            double rotCentX;
            double rotCentY;
            int x;
            int y;
            int w;

            // Only four modes are handled. TOP_LEFT returns at once. Any other mode keeps angle 0
            // and trans false, so with cos 1 and sin 0 every point comes back unchanged.
            switch (finalMode) {
            case ImGearOrientationModes.TOP_LEFT:
                return;
            case ImGearOrientationModes.BOTTOM_RIGHT:
                angle = 180.0;
                break;
            case ImGearOrientationModes.RIGHT_TOP:
                angle = 270.0;
                trans = true;
                break;
            case ImGearOrientationModes.LEFT_BOTTOM:
                angle = 90.0;
                trans = true;
                break;
            }

            x = roiRect.Width;
            y = roiRect.Height;

            rad     = angle * Math.PI / 180.0;
            cosX    = Math.Cos(rad);
            sinX    = Math.Sin(rad);
            // The rotation centre is the middle of the page bounds, (width/2, height/2).
            rotCentX = x / 2.0;
            rotCentY = y / 2.0;

            for (w = 0; w < points.Length; w++) {
                dx = points[w].X - rotCentX;
                dy = points[w].Y - rotCentY;

                // For 90 and 270 degrees, offsets are taken from (width/2, height/2) but
                // re-centred on (height/2, width/2). The output therefore lies in a box height
                // wide and width tall. The int casts truncate toward zero.
                if (trans) {
                    points[w].X = (int)(dx * cosX - dy * sinX + rotCentY);
                    points[w].Y = (int)(dx * sinX + dy * cosX + rotCentX);
                } else {
                    points[w].X = (int)(dx * cosX - dy * sinX + rotCentX);
                    points[w].Y = (int)(dx * sinX + dy * cosX + rotCentY);
                }
            }
        }

    }
}
