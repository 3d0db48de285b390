/*
 * Gathers the page points that an annotation's drawn parts reach, such as text extents, line
 * heads, caps, joins and selection handles, and reduces them to one bounding rectangle. Callers
 * use the Add methods in any order. Each one appends to the shared points list, and nothing in
 * this class ever removes from that list, so one instance builds up a single extent. GetBounds
 * then takes the minimum and maximum over every collected point, and swaps the axes when the
 * display page's orientation is one of the four LEFT or RIGHT modes. The optional display supplies
 * that orientation and the values GetImageRes reads, which text measuring and ScaleToDevice depend
 * on.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using ImageGear.ART;
using ImageGear.ART.XML;
using ImageGear.Core;
using ImageGear.Display;

namespace App.Annotations
{
   /// <summary>
   /// Collects the points covered by lines, line heads, text and selections
   /// and computes the rectangle that bounds them.
   /// </summary>
   internal class MarkGeometry
   {
      /// <summary>
      /// May be null. GetBounds then keeps TOP_LEFT orientation, and GetImageRes falls back to its
      /// defaults.
      /// </summary>
      private IImGearPageDisplay display;
      /// <summary>
      /// The shared accumulator that every Add method appends to. Duplicate points are kept; they
      /// do no harm because GetBounds only uses the extremes.
      /// </summary>
      private List<ImGearPoint> points = new List<ImGearPoint>();
      /// <summary>
      /// Constructor
      /// </summary>
      /// <param name="display">
      /// Page display.
      /// </param>
      internal MarkGeometry ( IImGearPageDisplay display )
      {
         this.display = display;
      }

      /// <summary>
      /// Calculates client rectangle based on client points.
      /// </summary>
      /// <returns>
      /// Client region of the client area inside of which polygon
      /// and corresponded line and heads will be draw.
      /// </returns>
      internal ImGearRectangle GetBounds ()
      {
         // With nothing collected, the result is an empty rectangle at the origin instead of one
         // built from the MaxValue and MinValue seeds below.
         if ( points.Count == 0 )
            return new ImGearRectangle ( 0, 0, 0, 0 );
         // The seeds start at the opposite extremes, so the first point always replaces all four.
         int x1 = Int32.MaxValue;
         int x2 = Int32.MinValue;
         int y1 = Int32.MaxValue;
         int y2 = Int32.MinValue;
         foreach ( ImGearPoint point in points )
         {
            x1 = Math.Min ( x1, point.X );
            y1 = Math.Min ( y1, point.Y );
            x2 = Math.Max ( x2, point.X );
            y2 = Math.Max ( y2, point.Y );
         }
         // Orientation stays TOP_LEFT unless a display, its ARTPage as an ImGearARTPage, and that
         // page's Orientation are all present.
         ImGearOrientationModes orientation = ImGearOrientationModes.TOP_LEFT;

         if ( display != null )
         {
            ImGearARTPage page = display.ARTPage as ImGearARTPage;
            if ( page != null )
            {
               if ( page.Orientation != null )
                  orientation = page.Orientation.Value;
            }
         }
         switch ( orientation )
         {
            case ImGearOrientationModes.RIGHT_TOP:
            case ImGearOrientationModes.RIGHT_BOTTOM:
            case ImGearOrientationModes.LEFT_TOP:
            case ImGearOrientationModes.LEFT_BOTTOM:
               // For these four orientations the collected X and Y ranges swap roles. Points
               // (10,20) and (15,22) give (10,20,6,3) under TOP_LEFT but (20,10,3,6) here.
               return new ImGearRectangle ( y1, x1, (y2 - y1) + 1, (x2 - x1) + 1 );
         }

         // Width and height count both end pixels, hence the +1: X running from 10 to 15 gives
         // width 6.
         return new ImGearRectangle ( x1, y1, (x2 - x1) + 1, (y2 - y1) + 1 );
      }

      /// <summary>
      /// Add data for the text.
      /// </summary>
      /// <param name="point">
      /// Point where text starts.
      /// </param>
      /// <param name="value">
      /// Value to display.
      /// </param>
      /// <param name="font">
      /// Font.
      /// </param>
      /// <param name="decimalDigits">
      /// Decimal digits.
      /// </param>
      /// <param name="postfix">
      /// Postfix.
      /// </param>
      internal void AddTextPoints ( ImGearPoint point, double value, ImGearARTXMLfont font, int decimalDigits, string postfix )
      {
         string text;

         string format = StringTable.ReadString ( 2505 );
         // Clamps the digit count to 0 through 10, so 15 becomes 10 and -3 becomes 0.
         int n = Math.Min ( decimalDigits, 10 );
         if ( n < 0 )
            n = 0;

         // The post-decrement runs the loop exactly n times, adding one more table entry to the
         // base format for each digit.
         while ( n-- > 0 )
         {
            format += StringTable.ReadString ( 2510 );
         }

         text = value.ToString ( format );
         // The formatted number and the postfix are combined through a format string read from the
         // table.
         text = String.Format ( StringTable.ReadString ( 2526 ), text, postfix );

         // A 1 by 1 bitmap exists only to provide a Graphics object for measuring. Its resolution
         // is set only when GetImageRes reports defined values; otherwise it keeps its own
         // default.
         Bitmap m_img = new Bitmap ( 1, 1 );
         int resh, resv;
         if ( GetImageRes ( out resh, out resv ) )
         {
            m_img.SetResolution ( resh, resv );
         }

         Graphics m_graph = System.Drawing.Graphics.FromImage ( m_img );

        // The font size is multiplied by ScreenDpi and divided by the smaller of the bitmap's two
        // resolutions, where that divisor is never allowed above PointsPerInch.
        float fSIZE = font.Size * CoordinateMapper.ScreenDpi / System.Math.Min ( System.Math.Min ( m_img.HorizontalResolution, m_img.VerticalResolution ), CoordinateMapper.PointsPerInch );

        // The ART font style value is cast straight to a GDI+ FontStyle, so the two must share bit
        // values.
        System.Drawing.Font FONT = new System.Drawing.Font ( font.Name, fSIZE, ( System.Drawing.FontStyle )font.Style );
        System.Drawing.SizeF SIZE = m_graph.MeasureString ( text, FONT );
        // The Graphics and the bitmap are disposed as soon as the size is known. The Font object
        // is not needed after measuring.
        m_graph.Dispose ();

        m_img.Dispose ();

        // Adds the text origin and the origin plus the measured size, truncated to ints. A size of
        // 40.7 by 12.9 at (100,50) adds (140,62).
        points.Add ( point );
        points.Add ( new ImGearPoint ( point.X + ( int )( SIZE.Width ), point.Y + (int)(SIZE.Height ) ) );
      }

    
      /// <summary>
      /// Add data for the line with its heads. Main method for line and head parsing.
      /// </summary>
      /// <param name="startPoint">
      /// Start point of the line.
      /// </param>
      /// <param name="endPoint">
      /// End point of the line.
      /// </param>
      /// <param name="headType">
      /// Head type.
      /// </param>
      /// <param name="headLength">
      /// Head length.
      /// </param>
      /// <param name="headAngle">
      /// Head angle in degrees.
      /// </param>
      /// <param name="lineThickness">
      /// Line thickness.
      /// </param>
      /// <param name="cap">
      /// Cap type.
      /// </param>
      /// <param name="join">
      /// Join type.
      /// </param>
      internal void AddLineHeadPoints ( ImGearPoint startPoint,
                         ImGearPoint endPoint,
                         ImGearARTLineHeadType headType,
                         int headLength,
                         int headAngle,
                         int lineThickness,
                         ImGearARTCapStyle cap,
                         ImGearARTJoinStyle join )
      {
         // Every head is built at startPoint, which is linePoints[0]. The pair is what
         // ComputeOffsetPoints receives as the line.
         ImGearPoint[] linePoints =
         {
            startPoint,
            endPoint
         };

         // Each pointer branch forms a triangle with its tip at the start point. Its two wings
         // come from offsets at headAngle and 360 minus headAngle degrees with reach headLength+1;
         // for example, 30 gives 30 and 330, mirrored about the line.
         if ( headType == ImGearARTLineHeadType.POINTER_SOLID )
         {
            ImGearPoint[] pointers = new ImGearPoint[3];

            ImGearPoint[] offsetA =
               ImGearARTLine.ComputeOffsetPoints ( linePoints, (double)headAngle * Math.PI / 180.0d, 0, headLength + 1 );
            ImGearPoint[] offsetB =
               ImGearARTLine.ComputeOffsetPoints ( linePoints, (double)(360 - headAngle) * Math.PI / 180.0d, 0, headLength + 1 );

            pointers[0] = offsetA[0];
            pointers[1] = linePoints[0];
            pointers[2] = offsetB[0];

            // A solid pointer also takes a point at angle 0, half the head length along the line.
            // The joins at the two wings are computed toward this inner point rather than toward
            // each other.
            ImGearPoint[] offsetC = ImGearARTLine.ComputeOffsetPoints ( linePoints, 0.0d, 0, headLength / 2 );

            AddJoinPoints ( pointers[1], pointers[0], pointers[2], lineThickness, join );
            AddJoinPoints ( pointers[0], pointers[1], offsetC[0], lineThickness, join );
            AddJoinPoints ( pointers[2], pointers[1], offsetC[0], lineThickness, join );
         }
         else if ( headType == ImGearARTLineHeadType.POINTER_OPEN )
         {
            ImGearPoint[] pointers = new ImGearPoint[3];

            ImGearPoint[] offsetA =
               ImGearARTLine.ComputeOffsetPoints ( linePoints, (double)headAngle * Math.PI / 180.0d, 0, headLength + 1 );
            ImGearPoint[] offsetB =
               ImGearARTLine.ComputeOffsetPoints ( linePoints, (double)(360 - headAngle) * Math.PI / 180.0d, 0, headLength + 1 );

            pointers[0] = offsetA[0];
            pointers[1] = linePoints[0];
            pointers[2] = offsetB[0];

            // In an open pointer the wing ends are free line ends, so they get caps, and only the
            // tip gets a join.
            AddCapPoints ( pointers[0], pointers[1], lineThickness, cap );
            AddCapPoints ( pointers[2], pointers[1], lineThickness, cap );
            AddJoinPoints ( pointers[1], pointers[0], pointers[2], lineThickness, join );
         }
         else if ( headType == ImGearARTLineHeadType.SOLID || headType == ImGearARTLineHeadType.OPEN )
         {
            ImGearPoint[] pointers = new ImGearPoint[3];

            ImGearPoint[] offsetA =
               ImGearARTLine.ComputeOffsetPoints ( linePoints, (double)headAngle * Math.PI / 180.0d, 0, headLength + 1 );
            ImGearPoint[] offsetB =
               ImGearARTLine.ComputeOffsetPoints ( linePoints, (double)(360 - headAngle) * Math.PI / 180.0d, 0, headLength + 1 );

            pointers[0] = offsetA[0];
            pointers[1] = linePoints[0];
            pointers[2] = offsetB[0];

            // SOLID and OPEN heads are handled the same way: each triangle corner gets a join
            // computed from the other two corners.
            AddJoinPoints ( pointers[1], pointers[0], pointers[2], lineThickness, join );
            AddJoinPoints ( pointers[0], pointers[1], pointers[2], lineThickness, join );
            AddJoinPoints ( pointers[2], pointers[1], pointers[0], lineThickness, join );
         }
         else if ( headType == ImGearARTLineHeadType.CIRCLE
                || headType == ImGearARTLineHeadType.SQUARE )
         {
            ImGearPoint[] pointers = new ImGearPoint[2];
            // A square box around the start point, extending half the head length plus one and
            // half the thickness on each side. With headLength 10, thickness 4 and start
            // (100,100), length is 6 and the corners are (92,92) and (108,108).
            int length = headLength / 2 + 1;

            pointers[0] = new ImGearPoint ( linePoints[0].X - length - lineThickness / 2,
                                            linePoints[0].Y - length - lineThickness / 2 );
            pointers[1] = new ImGearPoint ( linePoints[0].X + length + lineThickness / 2,
                                            linePoints[0].Y + length + lineThickness / 2 );

            points.Add ( pointers[0] );
            points.Add ( pointers[1] );
         }
         else if ( headType == ImGearARTLineHeadType.DIAMOND )
         {
            ImGearPoint[] pointers = new ImGearPoint[2];
            // The head length divided by the square root of 2, rounded, plus one. A round cap
            // widens this by thickness/2, and any other cap by thickness times 1.414 over 2,
            // truncated. With headLength 10, thickness 4 and a flat cap at (100,100), this gives
            // length 8 and widening 2 (2.83 truncated), so the corners are (90,90) and (110,110).
            int length = (int)Math.Round ( (double)headLength / Math.Sqrt ( 2.0 ) ) + 1;
            double offset = ( cap == ImGearARTCapStyle.Round ) ? 1.0d : Math.Sqrt ( 2.0d );

            pointers[0] = new ImGearPoint ( linePoints[0].X - length - (int)( lineThickness * offset / 2.0d ),
                                            linePoints[0].Y - length - (int)( lineThickness * offset / 2.0d ) );
            pointers[1] = new ImGearPoint ( linePoints[0].X + length + (int)( lineThickness * offset / 2.0d ),
                                            linePoints[0].Y + length + (int)( lineThickness * offset / 2.0d ) );

            points.Add ( pointers[0] );
            points.Add ( pointers[1] );
         }
         else if ( headType == ImGearARTLineHeadType.SLASH )
         {
            ImGearPoint[] pointers = new ImGearPoint[2];
            ImGearPoint[] points2 =
            {
               startPoint,
               endPoint
            };

            // The two slash offsets use headAngle and headAngle minus 180 degrees, which point in
            // opposite directions, each reaching half the head length plus one.
            ImGearPoint[] offsetA =
               ImGearARTLine.ComputeOffsetPoints ( points2, (double)headAngle * Math.PI / 180.0d,
                                           0, (headLength / 2) + 1 );
            ImGearPoint[] offsetB =
               ImGearARTLine.ComputeOffsetPoints ( points2, (double)(headAngle - 180) * Math.PI / 180.0d,
                                           0, (headLength / 2) + 1 );

            // Each slash end is the midpoint of one point from each offset pair, taken crosswise.
            // The two ends then get caps facing each other.
            pointers[0] = new ImGearPoint ( (offsetB[0].X + offsetA[1].X) / 2,
                                             (offsetB[0].Y + offsetA[1].Y) / 2 );
            pointers[1] = new ImGearPoint ( (offsetB[1].X + offsetA[0].X) / 2,
                                             (offsetB[1].Y + offsetA[0].Y) / 2 );

            AddCapPoints ( pointers[0], pointers[1], lineThickness, cap );
            AddCapPoints ( pointers[1], pointers[0], lineThickness, cap );
         }
      }

      /// <summary>
      /// Add data for the cap at the end of a line.
      /// </summary>
      /// <param name="startPoint">
      /// The line start point.
      /// </param>
      /// <param name="lastPoint">
      /// The line last point.
      /// </param>
      /// <param name="lineThickness">
      /// The line tickness.
      /// </param>
      /// <param name="cap">
      /// Cap style.
      /// </param>
      internal void AddCapPoints ( ImGearPoint startPoint,
                             ImGearPoint lastPoint,
                             int lineThickness,
                             ImGearARTCapStyle cap )
      {
         // A round cap adds a square of plus and minus thickness/2 around startPoint, and
         // lastPoint is not used. Integer division applies here, so a thickness of 5 gives plus
         // and minus 2.
         if ( cap == ImGearARTCapStyle.Round )
         {
            this.points.Add ( new ImGearPoint ( startPoint.X + lineThickness / 2, startPoint.Y + lineThickness / 2 ) );
            this.points.Add ( new ImGearPoint ( startPoint.X - lineThickness / 2, startPoint.Y - lineThickness / 2 ) );
         }
         else
         {
            ImGearPoint[] pointsA =
                  {
                     startPoint,
                     lastPoint
                  };

            // Non-round caps offset the segment by a quarter turn each way, with reach
            // thickness/2+1. The points added are the crosswise midpoints of the two results.
            ImGearPoint[] offsetA = ImGearARTLine.ComputeOffsetPoints ( pointsA, (Math.PI / 2),
                                                                 0, (lineThickness / 2) + 1 );
            ImGearPoint[] offsetB = ImGearARTLine.ComputeOffsetPoints ( pointsA, (-Math.PI / 2),
                                                                 0, (lineThickness / 2) + 1 );

            this.points.Add ( new ImGearPoint ( (offsetB[0].X + offsetA[1].X) / 2,
                                    (offsetB[0].Y + offsetA[1].Y) / 2 ) );
            this.points.Add ( new ImGearPoint ( (offsetB[1].X + offsetA[0].X) / 2,
                                    (offsetB[1].Y + offsetA[0].Y) / 2 ) );
         }
      }

      /// <summary>
      /// Add data for round or miter joining of the lines.
      /// </summary>
      /// <param name="pointA">
      /// First point.
      /// </param>
      /// <param name="pointB">
      /// Second point.
      /// </param>
      /// <param name="pointC">
      /// Third point.
      /// </param>
      /// <param name="thickness">
      /// Tickness.
      /// </param>
      /// <param name="type">
      /// Type of joining.
      /// </param>
      internal void AddJoinPoints ( ImGearPoint pointA,
                              ImGearPoint pointB,
                              ImGearPoint pointC,
                              int thickness,
                              ImGearARTJoinStyle type )
      {
         // A round join is bounded like a round cap around pointA. Every other style passes pointA
         // as the joined vertex to AddMiterPoint.
         if ( type == ImGearARTJoinStyle.Round )
         {
            this.points.Add ( new ImGearPoint ( pointA.X + thickness / 2, pointA.Y + thickness / 2 ) );
            this.points.Add ( new ImGearPoint ( pointA.X - thickness / 2, pointA.Y - thickness / 2 ) );
         }
         else
         {
            this.AddMiterPoint ( pointA, pointB, pointC, thickness );
         }
      }

      /// <summary>
      /// Calculate line points in the case of miter join.
      /// </summary>
      /// <param name="source">
      /// Joined point.
      /// </param>
      /// <param name="start1">
      /// Start point of the first line.
      /// </param>
      /// <param name="start2">
      /// Start point of the second line.
      /// </param>
      /// <param name="thickness">
      /// Tickness of the line.
      /// </param>
      internal void AddMiterPoint ( ImGearPoint source,
                             ImGearPoint start1,
                             ImGearPoint start2,
                             int thickness )
      {
         // Miter reach is capped at five thicknesses, so very sharp angles cannot push the bounds
         // out without limit.
         int maxLength = 5 * thickness;

         // The miter direction runs from the midpoint of the two neighbours through the vertex
         // source.
         ImGearPoint[] linePoints =
         {
            new ImGearPoint ( (start1.X + start2.X) / 2, (start1.Y + start2.Y) / 2 ),
            source
         };

         // Half the difference between the directions from each neighbour to source, in radians
         // from Atan2.
         double halfAngle = ( Math.Atan2 ( (double)(source.Y - start2.Y), (double)(source.X - start2.X) ) -
                            Math.Atan2 ( (double)(source.Y - start1.Y), (double)(source.X - start1.X) ) ) / 2.0d;
         // A zero half angle would divide by zero in the sine term, so it takes the cap instead.
         // Otherwise the reach is thickness over 2 times the absolute sine: thickness 4 at a 30
         // degree half angle gives 4/(2*0.5) = 4, which is under the cap of 20.
         int len = ( halfAngle == 0 ) ?
                     maxLength :
                     Math.Min ( (int)Math.Round ( (double)thickness / (2.0d * Math.Abs ( Math.Sin ( halfAngle ) ) ) ), maxLength );
         // The reach passed on adds half the thickness, so len 4 with thickness 4 gives 6. Only
         // the first returned offset point is recorded.
         ImGearPoint[] offset = ImGearARTLine.ComputeOffsetPoints ( linePoints, 0, 1, len + thickness / 2 );

         this.points.Add ( offset[0] );
      }

      internal void AddSelectionPoints ( ImGearARTSelectionType selectionType,
                                       ReadOnlyCollection<ImGearPoint> pointList,
                                       int pointSize,
                                       ImGearRectangle bounds,
                                       int lineWidth )
      {
         // Only PointList and Rectangle selections add points; any other selection type leaves the
         // list unchanged.
         switch ( selectionType )
         {
            case ImGearARTSelectionType.PointList:
               {
                  if ( pointList != null )
                     foreach ( ImGearPoint p in pointList )
                     {
                        // Each listed point adds a square of plus and minus pointSize/2 around it.
                        // A null list adds nothing.
                        points.Add ( new ImGearPoint ( p.X - pointSize / 2, p.Y - pointSize / 2 ) );
                        points.Add ( new ImGearPoint ( p.X + pointSize / 2, p.Y + pointSize / 2 ) );
                     }
               }
               break;
            case ImGearARTSelectionType.Rectangle:
               // The rectangle grows by half the line width on every side, with integer division,
               // so a width of 3 adds 1.
               points.Add ( new ImGearPoint ( bounds.Left - lineWidth / 2, bounds.Top - lineWidth / 2 ) );
               points.Add ( new ImGearPoint ( bounds.Right + lineWidth / 2, bounds.Bottom + lineWidth / 2 ) );
               break;
         }
      }

      internal void AddPoint ( ImGearPoint point )
      {
         // Appends the point as given, with no thickness or orientation adjustment.
         points.Add ( point );
      }

      /// <summary>
      /// Converts parameter to the scaled value.
      /// </summary>
      /// <param name="value">
      /// Original value.
      /// </param>
      /// <returns>
      /// Scaled value.
      /// </returns>
      internal int ScaleToDevice ( int value )
      {
         int horiz = 0;
         int vert = 0;

         if ( GetImageRes ( out horiz, out vert ) )
         {
            if ( horiz > 0 && vert > 0 )
            {
               if ( horiz != vert )
               {
                  // The correction is always the larger value divided by the smaller, so it is
                  // never below 1. Values 200 and 100 give 2, turning 7 into 14. Values 150 and
                  // 100 give 1.5, turning 3 into 4.5, which the +.5 then rounds to 5.
                  double correction = ( vert > horiz ) ? (double)vert / (double)horiz : (double)horiz / (double)vert;

                  return (int)( (double)value * correction + .5 );
               }
            }
         }
         // Equal, undefined or non-positive values return the input unchanged.
         return value;
      }

      /// <summary>
      /// Get native image horizontal and vertical resolutions.
      /// </summary>
      /// <returns>
      /// true if resolution are defined.
      /// </returns>
      private bool GetImageRes ( out int horizontal, out int vertical )
      {
         // A null anywhere along display, Page or DIB falls through to the defaults below.
         if ( display != null )
         {
            if ( display.Page != null )
            {
               if ( display.Page.DIB != null )
               {
                  // The two values come from I() and J(), and they are used only when both are
                  // positive.
                  horizontal = display.Page.DIB.I ();
                  vertical = display.Page.DIB.J ();

                  if ( horizontal > 0 && vertical > 0 )
                  {
                     return true;
                  }
               }
            }
         }

         // Out parameters must be assigned on every path. The fallback is 96 for both, and
         // returning false tells callers these are not the page's own values.
         horizontal = 96;
         vertical = 96;
         return false;
      }
   }
}
