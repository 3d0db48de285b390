/*
 * Sets the mouse cursor of a PageView and records which handle of an annotation mark lies under
 * the pointer. SetForPoint tests one image-space point and SetForBounds tests the corners and
 * edges of an image-space rectangle. Both map image coordinates to device coordinates through the
 * page, build small hit boxes and compare them with the mouse position in device coordinates. On a
 * hit they store the result in the fields exposed as ResizeType and PointID, change the cursor
 * shape and return true. The view's Cursor property and these two fields are the only state that
 * changes.
 */
using System;
using System.Windows;
using System.Windows.Input;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Windows.Controls;

namespace ImageGear.ART.Windows.Controls
{
    /// <summary>
    /// Wraps one PageView: every Set method writes the view's Cursor property and the Is methods
    /// read it back, so the current shape lives on the view.
    /// </summary>
    internal class Cursor
    {
        /// <summary>
        /// The Set methods overwrite this view's Cursor, and its Display and Page feed coordinate
        /// conversion and orientation.
        /// </summary>
        private PageView _pageView;
        /// <summary>
        /// Half-width of each hit box. SetForPoint adds it after conversion, so it is in device
        /// units there. SetForBounds adds it before conversion, so there it is in image units and
        /// its size on screen follows the image-to-device mapping.
        /// </summary>
        private double _clickPrecision = 2;
        /// <summary>
        /// Handle kind from the last successful hit; starts as Point and is not changed by a miss.
        /// </summary>
        private ResizeType _resizeType;
        /// <summary>
        /// Index passed to the last SetForPoint hit, or -1 after a SetForPoint miss; SetForBounds
        /// never writes it.
        /// </summary>
        private int _pointID = -1;

        public ResizeType ResizeType => _resizeType;

        public int PointID => _pointID;

        /// <summary>
        /// No null check is made here, so a null pageView fails in the first method that uses it.
        /// </summary>
        public Cursor(PageView pageView)
        {
            _pageView = pageView;
            _resizeType = ResizeType.Point;
        }
        public void SetDefault()
        {
            _pageView.Cursor = Cursors.Arrow;
        }
        /// <summary>
        /// True only while the view holds the Arrow cursor that SetDefault assigns.
        /// </summary>
        public bool IsDefault()
        {
            return (_pageView.Cursor == Cursors.Arrow);
        }
        public void SetSizeAll()
        {
            _pageView.Cursor = Cursors.SizeAll;
        }
        public bool IsSizeAll()
        {
            return (_pageView.Cursor == Cursors.SizeAll);
        }
        public void SetHand()
        {
            _pageView.Cursor = Cursors.Hand;
        }
        /// <summary>
        /// Point handles use the hand cursor, the same shape SetHand sets.
        /// </summary>
        public void SetPoint()
        {
            _pageView.Cursor = Cursors.Hand;
        }
        public void SetSizeNS()
        {
            _pageView.Cursor = Cursors.SizeNS;
        }
        public void SetSizeWE()
        {
            _pageView.Cursor = Cursors.SizeWE;
        }
        public void SetSizeNWSE()
        {
            _pageView.Cursor = Cursors.SizeNWSE;
        }
        public void SetSizeNESW()
        {
            _pageView.Cursor = Cursors.SizeNESW;
        }
        public void SetCross()
        {
            _pageView.Cursor = Cursors.Cross;
        }
        /// <summary>
        /// Tests whether the mouse at (pointX, pointY), given in device coordinates, is within
        /// _clickPrecision of the image-space point once that point is converted. A hit stores
        /// pointID, sets ResizeType to Point, shows the hand cursor and returns true.
        /// </summary>
        public bool SetForPoint(ImGearARTPage page, int pointID, ImGearPoint point,
                            double pointX, double pointY)
        {
            double screenCoordX = pointX;
            double screenCoordY = pointY;

            /*---- converting mouse location into display coordinate ----*/
            ImGearDoublePoint[] points = new ImGearDoublePoint[1];
            // ConvertCoordinates takes an array, so a single-element array is used, and points[0]
            // is read afterwards as the converted device position.
            points[0].X = point.X;
            points[0].Y = point.Y;

            //mapping from physical coordinate to display coordinate (POINT)
            page.ConvertCoordinates(_pageView, (ImGearPageDisplay)_pageView.Display,
                    ImGearCoordConvModes.IMAGE_TO_DEVICE,
                    points);

            // Corners of a square of side 2 * _clickPrecision around the converted point. Example:
            // converted point (100, 50) with precision 2 gives X 98..102 and Y 48..52, so a mouse
            // at (101, 49) hits and one at (103, 49) misses.
            ImGearDoublePoint[] p = new ImGearDoublePoint[4];
            p[0].X = points[0].X - _clickPrecision;
            p[0].Y = points[0].Y - _clickPrecision;
            p[1].X = points[0].X - _clickPrecision;
            p[1].Y = points[0].Y + _clickPrecision;
            p[2].X = points[0].X + _clickPrecision;
            p[2].Y = points[0].Y - _clickPrecision;
            p[3].X = points[0].X + _clickPrecision;
            p[3].Y = points[0].Y + _clickPrecision;

            // The test below takes p[0] as the low corner and p[3] as the high corner, so it
            // depends on ImGearDoublePointComparer putting those two at the ends.
            Array.Sort(p, new ImGearDoublePointComparer());

            // The bounds are inclusive, so a mouse exactly on the box border counts as a hit.
            if ((screenCoordX >= p[0].X) &&
                (screenCoordX <= p[3].X) &&
                (screenCoordY >= p[0].Y) &&
                (screenCoordY <= p[3].Y))
            {
                _resizeType = ResizeType.Point;
                _pointID = pointID;

                SetPoint();

                return true;
            }
            else
            {
                // Only PointID is reset on a miss; ResizeType and the cursor keep their previous
                // values.
                _pointID = -1;

                return false;
            }
        }
        /// <summary>
        /// Combines three orientations in turn: the mark page's, the display's, then the view
        /// page's. The result chooses the switch case in SetForBounds. The cast throws
        /// InvalidCastException if _pageView.Display is not an ImGearPageDisplay.
        /// </summary>
        private ImGearOrientationModes GetCombinedOrientationMode(ImGearARTPage page)
        {
            ImGearOrientation o1 = ImGearOrientation.Combine(page.Orientation, ((ImGearPageDisplay)_pageView.Display).Orientation);
            // Used as the third orientation only when _pageView.Page is null.
            IImGearOrientation oDef = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);

            if (_pageView.Page != null)
                oDef = _pageView.Page.Orientation;

            return ImGearOrientation.Combine(o1, oDef).Value;
        }
        /// <summary>
        /// Hit-tests the device-space mouse against the handles of an image-space rectangle, four
        /// corner boxes first and then four edge boxes. The first box that matches decides the
        /// cursor shape and ResizeType, and the method returns true.
        /// </summary>
        public bool SetForBounds(ImGearARTPage page, ImGearRectangle bounds,
                            double pointX, double pointY)
        {
            double screenCoordX = pointX;
            double screenCoordY = pointY;

            /*---- converting mouse location into display coordinate ----*/
            ImGearDoublePoint[] points = new ImGearDoublePoint[16];

            // first point
            points[0].X = bounds.Left - _clickPrecision;
            // Points 0-7 pair the two X values around Left (Left - p and Left + p) with the Y
            // values Top ± p and Bottom ± p. Example: Left 10, Top 20, Bottom 80 and precision 2
            // give X 8 and 12 with Y 18, 22, 78 and 82.
            points[0].Y = bounds.Top - _clickPrecision;
            points[1].X = bounds.Left - _clickPrecision;
            points[1].Y = bounds.Top + _clickPrecision;
            points[2].X = bounds.Left - _clickPrecision;
            points[2].Y = bounds.Bottom - _clickPrecision;
            points[3].X = bounds.Left - _clickPrecision;
            points[3].Y = bounds.Bottom + _clickPrecision;

            points[4].X = bounds.Left + _clickPrecision;
            points[4].Y = bounds.Top - _clickPrecision;
            points[5].X = bounds.Left + _clickPrecision;
            points[5].Y = bounds.Top + _clickPrecision;
            points[6].X = bounds.Left + _clickPrecision;
            points[6].Y = bounds.Bottom - _clickPrecision;
            points[7].X = bounds.Left + _clickPrecision;
            points[7].Y = bounds.Bottom + _clickPrecision;

            // second point
            points[8].X = bounds.Right - _clickPrecision;
            // Points 8-15 repeat the pattern around Right, which completes a 4 by 4 grid of X and
            // Y values that is converted to device space as one array.
            points[8].Y = bounds.Top - _clickPrecision;
            points[9].X = bounds.Right - _clickPrecision;
            points[9].Y = bounds.Top + _clickPrecision;
            points[10].X = bounds.Right - _clickPrecision;
            points[10].Y = bounds.Bottom - _clickPrecision;
            points[11].X = bounds.Right - _clickPrecision;
            points[11].Y = bounds.Bottom + _clickPrecision;

            points[12].X = bounds.Right + _clickPrecision;
            points[12].Y = bounds.Top - _clickPrecision;
            points[13].X = bounds.Right + _clickPrecision;
            points[13].Y = bounds.Top + _clickPrecision;
            points[14].X = bounds.Right + _clickPrecision;
            points[14].Y = bounds.Bottom - _clickPrecision;
            points[15].X = bounds.Right + _clickPrecision;
            points[15].Y = bounds.Bottom + _clickPrecision;

            //mapping from physical coordinate to display coordinate (POINT)
            page.ConvertCoordinates(_pageView, (ImGearPageDisplay)_pageView.Display,
                    ImGearCoordConvModes.IMAGE_TO_DEVICE,
                    points);

            // After sorting, the tests choose boxes by index (0, 2, 7, 8, 13, 15). Which area each
            // pair spans depends on the order the comparer produces, so changing the comparer or
            // the point layout changes every test below.
            Array.Sort(points, new ImGearDoublePointComparer());

            if ((screenCoordX >= points[0].X) &&
                (screenCoordX <= points[7].X) &&
                (screenCoordY >= points[0].Y) &&
                (screenCoordY <= points[7].Y) &&
                (screenCoordX >= points[0].X) &&
                (screenCoordX <= points[13].X) &&
                (screenCoordY >= points[0].Y) &&
                (screenCoordY <= points[13].Y))
            {
                // First corner: the box from points[0] to points[7] combined with the box from
                // points[0] to points[13]. It must come before the edge tests, because every
                // position it accepts also passes the later test on points[0]..points[7] alone.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                // The cursor shape is fixed for each box, while ResizeType also depends on the
                // combined orientation. With TOP_LEFT the eight boxes give NW, SE, SW, NE, W, E,
                // N, S in order. A mode outside these cases leaves ResizeType unchanged, but the
                // method still returns true.
                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.NW;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.SW;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.SE;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.NE;
                        break;

                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.NW;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.SE;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.NE;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.SW;
                        break;
                }
                SetSizeNWSE();

                return true;
            }
            else if ((screenCoordX >= points[8].X) &&
                     (screenCoordX <= points[15].X) &&
                     (screenCoordY >= points[8].Y) &&
                     (screenCoordY <= points[15].Y) &&
                     (screenCoordX >= points[2].X) &&
                     (screenCoordX <= points[15].X) &&
                     (screenCoordY >= points[2].Y) &&
                     (screenCoordY <= points[15].Y))
            {
                // Second corner: points[8]..points[15] together with points[2]..points[15]. It
                // precedes the test on points[8]..points[15] alone, which accepts every position
                // this one does, and it uses the same NWSE cursor.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.SE;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.NE;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.NW;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.SW;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.SE;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.NW;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.SW;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.NE;
                        break;
                }
                SetSizeNWSE();

                return true;
            }
            else if ((screenCoordX >= points[0].X) &&
                     (screenCoordX <= points[7].X) &&
                     (screenCoordY >= points[0].Y) &&
                     (screenCoordY <= points[7].Y) &&
                     (screenCoordX >= points[2].X) &&
                     (screenCoordX <= points[15].X) &&
                     (screenCoordY >= points[2].Y) &&
                     (screenCoordY <= points[15].Y))
            {
                // Third corner: points[0]..points[7] together with points[2]..points[15], shown
                // with the NESW cursor.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.SW;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.SE;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.NE;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.NW;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.NE;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.SW;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.SE;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.NW;
                        break;
                }
                SetSizeNESW();

                return true;
            }
            else if ((screenCoordX >= points[8].X) &&
                     (screenCoordX <= points[15].X) &&
                     (screenCoordY >= points[8].Y) &&
                     (screenCoordY <= points[15].Y) &&
                     (screenCoordX >= points[0].X) &&
                     (screenCoordX <= points[13].X) &&
                     (screenCoordY >= points[0].Y) &&
                     (screenCoordY <= points[13].Y))
            {
                // Fourth corner: points[8]..points[15] together with points[0]..points[13], also
                // shown with NESW.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.NE;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.NW;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.SW;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.SE;
                        break;
                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.SW;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.NE;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.NW;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.SE;
                        break;
                }
                SetSizeNESW();

                return true;
            }
            else if ((screenCoordX >= points[0].X) &&
                     (screenCoordX <= points[7].X) &&
                     (screenCoordY >= points[0].Y) &&
                     (screenCoordY <= points[7].Y))
            {
                // Edge boxes follow. Each uses a single box, so it is reached only when no corner
                // box matched. This one spans points[0]..points[7] and shows the WE cursor.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.W;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.S;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.E;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.N;
                        break;

                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.N;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.S;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.E;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.W;
                        break;
                }
                SetSizeWE();

                return true;
            }
            else if ((screenCoordX >= points[8].X) &&
                     (screenCoordX <= points[15].X) &&
                     (screenCoordY >= points[8].Y) &&
                     (screenCoordY <= points[15].Y))
            {
                // Edge box from points[8] to points[15], also shown with WE.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.E;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.N;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.W;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.S;
                        break;

                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.S;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.N;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.W;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.E;
                        break;
                }
                SetSizeWE();

                return true;
            }
            else if ((screenCoordX >= points[0].X) &&
                     (screenCoordX <= points[13].X) &&
                     (screenCoordY >= points[0].Y) &&
                     (screenCoordY <= points[13].Y))
            {
                // Edge box from points[0] to points[13], shown with NS.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.N;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.W;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.S;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.E;
                        break;

                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.W;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.E;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.N;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.S;
                        break;
                }
                SetSizeNS();

                return true;
            }
            else if ((screenCoordX >= points[2].X) &&
                     (screenCoordX <= points[15].X) &&
                     (screenCoordY >= points[2].Y) &&
                     (screenCoordY <= points[15].Y))
            {
                // Edge box from points[2] to points[15], also shown with NS.
                ImGearOrientationModes o = GetCombinedOrientationMode(page);

                switch (o)
                {
                    case ImGearOrientationModes.TOP_LEFT:
                        _resizeType = ResizeType.S;
                        break;
                    case ImGearOrientationModes.RIGHT_TOP:
                        _resizeType = ResizeType.E;
                        break;
                    case ImGearOrientationModes.BOTTOM_RIGHT:
                        _resizeType = ResizeType.N;
                        break;
                    case ImGearOrientationModes.LEFT_TOP:
                        _resizeType = ResizeType.W;
                        break;

                    case ImGearOrientationModes.TOP_RIGHT:
                        _resizeType = ResizeType.E;
                        break;
                    case ImGearOrientationModes.RIGHT_BOTTOM:
                        _resizeType = ResizeType.W;
                        break;
                    case ImGearOrientationModes.BOTTOM_LEFT:
                        _resizeType = ResizeType.S;
                        break;
                    case ImGearOrientationModes.LEFT_BOTTOM:
                        _resizeType = ResizeType.N;
                        break;
                }

                SetSizeNS();

                return true;
            }

            // On a miss ResizeType, PointID and the cursor all keep their earlier values, so only
            // a true result says they describe this rectangle.
            return false;
        }
    }
}
