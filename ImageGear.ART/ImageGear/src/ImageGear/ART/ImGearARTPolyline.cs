/*
 * Represents a polyline annotation mark whose whole state sits in one XML data object, so every
 * property reads or writes that object directly. Getters check View rights and setters check Edit
 * rights, and a change notification is raised only when the stored value actually changes.
 * Constructors fill the point array and bounds from raw points, from an XML object or from a
 * legacy MarkRecord, and SaveToData writes a MarkRecord back with points made relative to the
 * bounds. Rendering computes a padded device-space rectangle, draws into a temporary bitmap at a
 * shifted origin and composites it with an opacity matrix or the highlighter blitter. Move, Rotate
 * and Flip rewrite the stored points in place.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

using App.Annotations;
using ImageGear.ART.XML;
using ImageGear.Core;

#region Namespace ImageGear.ART

namespace ImageGear.ART
{
    #region Class ImGearARTPolyline

	public class ImGearARTPolyline : ImGearARTMark, IImGearARTPolyline
    {
        /// <summary>
        /// Created by the field initializer before any constructor body runs, so the point-based
        /// constructors inherit its default heads and other defaults, and the XML constructor can
        /// borrow its heads.
        /// </summary>
        private ImGearARTPolylineXML polylineXML = XmlConverter.CreatePolylineXml();

        #region Constructors

		/// <summary>
		/// Adopts a ready-made XML object as this mark's state. Missing heads are filled from the
		/// default object first, because the head properties dereference StartHead and EndHead
		/// without a null check.
		/// </summary>
		internal ImGearARTPolyline(ImGearARTPolylineXML polylineXML)
			: base(ImGearARTMarkType.POLYLINE)
		{
			if (polylineXML.StartHead == null)
			{
				polylineXML.StartHead = this.polylineXML.StartHead;
			}

			if (polylineXML.EndHead == null)
			{
				polylineXML.EndHead = this.polylineXML.EndHead;
			}

			this.polylineXML = polylineXML;
        }

		/// <summary>
		/// Builds the mark from a legacy record. Two default points are installed first, so the
		/// mark has a usable point array even when the record holds no PointArray entry.
		/// </summary>
		internal ImGearARTPolyline(MarkRecord polylineData)
			: base(ImGearARTMarkType.POLYLINE)
		{
            polylineXML.Bounds = XmlConverter.ToXmlRectangle(polylineData.Bounds);

            polylineXML.Points = new ImGearARTXMLpoint[2];
            polylineXML.Points[0] = XmlConverter.ToXmlPoint();
            polylineXML.Points[1] = XmlConverter.ToXmlPoint();

            // The chained assignment gives the line and the head fill the same record color.
            Color =
            HeadFillColor = polylineData.Color;
            Width = polylineData.Width;
            Style = (ImGearARTPenStyle)polylineData.Style;

            ImGearRectangle bounds = polylineData.Bounds;
            // In legacy mode the record's highlighter flag maps to IsHighlighter and caps and
            // joins become round; otherwise a highlighter record becomes a partly transparent
            // mark. SaveToData applies the reverse mapping.
            if (IsLegacyAppearanceModeEnabled)
            {
                CapStyle = ImGearARTCapStyle.Round;
                JoinStyle = ImGearARTJoinStyle.Round;

                IsHighlighter = polylineData.Highlighter != 0;
            }
            else if (polylineData.Highlighter != 0)
            {
                Opacity = MarkRecord.HighlightOpacity;
            }

            // Only PointArray entries are used. If the record holds several, each one replaces the
            // array, so the last one wins.
            foreach (ShapeEntry polylineObject in polylineData.Objects)
            {
                if (polylineObject.Data is PointArray)
                {
                    var polyData = (PointArray)polylineObject.Data;
                    // Reallocates to the record's point count and fills the new array through
                    // SetPoint, which checks Resize rights and raises PointChanged once per point.
                    polylineXML.Points = new ImGearARTXMLpoint[polyData.Count];
                    for (int iPoint = 0; iPoint < polyData.Count; iPoint++)
                    {
                        ImGearPoint point = polyData.Points[iPoint];
                        // Record points are stored relative to the record bounds, so they are
                        // shifted back to page coordinates. With Left 100 and Top 50, a stored
                        // (10,20) becomes (110,70).
                        point.Offset(bounds.Left, bounds.Top);
                        SetPoint(iPoint, point);
                    }
                }
            }
		}

        /// <summary>
        /// Builds an open polyline from page points. The array must hold at least one point,
        /// because points[0] seeds the bounds; an empty array throws on that index.
        /// </summary>
        public ImGearARTPolyline(ImGearPoint[] points, IImGearRGBQuad color)
            : base(ImGearARTMarkType.POLYLINE)
        {
            polylineXML.Points = new ImGearARTXMLpoint[points.Length];
			// The bounds start as a zero-size rectangle at the first point and are grown by Join
			// to take in every point.
			ImGearRectangle bounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
            for (int iPoint = 0; iPoint < points.Length; iPoint++)
            {
                polylineXML.Points[iPoint] = XmlConverter.ToXmlPoint(points[iPoint]);
				bounds.Join(points[iPoint]);
            }
			polylineXML.Bounds = XmlConverter.ToXmlRectangle(bounds);

            if (IsLegacyAppearanceModeEnabled)
            {
                CapStyle = ImGearARTCapStyle.Round;
                JoinStyle = ImGearARTJoinStyle.Round;
            }
            Color = HeadFillColor = color;
        }

        /// <summary>
        /// Same point and bounds setup as the two-argument constructor, plus line style, width,
        /// opacity and the closed flag. Each of these goes through its property setter, so Edit
        /// rights are checked.
        /// </summary>
        public ImGearARTPolyline(ImGearPoint[] points, IImGearRGBQuad color, ImGearARTPenStyle style, int width, int opacity, bool isClosed)
            : base(ImGearARTMarkType.POLYLINE)
        {
            polylineXML.Points = new ImGearARTXMLpoint[points.Length];
            ImGearRectangle bounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
            for (int iPoint = 0; iPoint < points.Length; iPoint++)
            {
                polylineXML.Points[iPoint] = XmlConverter.ToXmlPoint(points[iPoint]);
                bounds.Join(points[iPoint]);
            }
            polylineXML.Bounds = XmlConverter.ToXmlRectangle(bounds);

            Color = HeadFillColor = color;
            Style = style;
            Width = width;
            Opacity = opacity;
            IsClosed = isClosed;

            if (IsLegacyAppearanceModeEnabled)
            {
                CapStyle = ImGearARTCapStyle.Round;
                JoinStyle = ImGearARTJoinStyle.Round;
            }
        }

        /// <summary>
        /// Full constructor. Unlike the shorter constructors, the head fill color is set
        /// independently of the line color, and both heads get explicit type, angle and length.
        /// </summary>
        public ImGearARTPolyline(
            ImGearPoint[] points,
            IImGearRGBQuad color,
            ImGearARTPenStyle style,
            int width,
            int opacity,
            bool isClosed,
			IImGearRGBQuad headFillColor,
            ImGearARTLineHeadType startHeadType,
            int startHeadAngle,
            int startHeadLength,
            ImGearARTLineHeadType endHeadType,
            int endHeadAngle,
            int endHeadLength)
            : base(ImGearARTMarkType.POLYLINE)
        {
            polylineXML.Points = new ImGearARTXMLpoint[points.Length];
            ImGearRectangle bounds = new ImGearRectangle(points[0].X, points[0].Y, 0, 0);
            for (int iPoint = 0; iPoint < points.Length; iPoint++)
            {
                polylineXML.Points[iPoint] = XmlConverter.ToXmlPoint(points[iPoint]);
                bounds.Join(points[iPoint]);
            }
            polylineXML.Bounds = XmlConverter.ToXmlRectangle(bounds);

            if (IsLegacyAppearanceModeEnabled)
            {
                CapStyle = ImGearARTCapStyle.Round;
                JoinStyle = ImGearARTJoinStyle.Round;
            }
            Color = color;
            Style = style;
            Width = width;
            Opacity = opacity;
            IsClosed = isClosed;
            HeadFillColor = headFillColor;
			StartHeadType = startHeadType;
			StartHeadAngle = startHeadAngle;
			StartHeadLength = startHeadLength;
			EndHeadType = endHeadType;
			EndHeadAngle = endHeadAngle;
			EndHeadLength = endHeadLength;
        }

        #endregion

        #region Public Events

        /// <summary>
        /// Raised by AddPoint and carries the appended point.
        /// </summary>
        public event ImGearARTMarkPointEventHandler PointAdded;

        /// <summary>
        /// Copies nothing and raises nothing when there are no subscribers.
        /// </summary>
        protected void OnPointAdded(ImGearARTMarkPointEventArgs e)
        {
            if (PointAdded != null)
                PointAdded(this, e);
        }

        /// <summary>
        /// Raised by SetPoint for every point write, including the writes made while the MarkRecord
        /// constructor loads points.
        /// </summary>
        public event ImGearARTMarkPointEventHandler PointChanged;

        protected void OnPointChanged(ImGearARTMarkPointEventArgs e)
        {
            if (PointChanged != null)
                PointChanged(this, e);
        }

        /// <summary>
        /// Raised by RemovePoints; the arguments carry only the mark, not which points were
        /// removed.
        /// </summary>
        public event ImGearARTMarkEventHandler PointsRemoved;

        protected void OnPointsRemoved(ImGearARTMarkEventArgs e)
        {
            if (PointsRemoved != null)
                PointsRemoved(this, e);
        }

        #endregion

        #region IImGearARTMark Members

        /// <summary>
        /// Reading needs View rights and writing needs Edit rights; setting the current value again
        /// raises no notification.
        /// </summary>
        public override bool Visible
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.Mark.Visible;
            }

            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.Mark.Visible != value)
                {
                    polylineXML.Mark.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Stored as an int in the XML mark and cast back here; SetMarkType writes it.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return (ImGearARTMarkType)polylineXML.Mark.Type;
            }
        }

        /// <summary>
        /// Computed from the current points on every read rather than taken from the stored XML
        /// bounds, so it reflects point edits that have not yet been copied back by
        /// UpdateXmlBounds. It throws through GetPoint(0) when the point array is empty.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            get
			{
				CheckRights(ImGearARTAccessRights.View);
                ImGearPoint frame1 = GetPoint(0);
                ImGearRectangle ret = new ImGearRectangle(frame1.X, frame1.Y, 0, 0);
				for (int iPoint = 1; iPoint < NumberOfPoints; iPoint++)
				{
					ret.Join(GetPoint(iPoint));
				}

				return ret;
			}
        }

        /// <summary>
        /// Selection handles are the polyline's vertices.
        /// </summary>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);

                return ImGearARTSelectionType.PointList;
            }
        }

        /// <summary>
        /// Every read builds a fresh list from a new point array, so callers get a snapshot, and
        /// repeated reads such as those in GetBoundingRectangle rebuild it each time.
        /// </summary>
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);

                List<ImGearPoint> points = new List<ImGearPoint>(Points);
                return new ReadOnlyCollection<ImGearPoint>(points);
            }
        }

        /// <summary>
        /// When set, Draw keeps full alpha and composites through the mask blitter instead of the
        /// opacity matrix.
        /// </summary>
        public bool IsHighlighter
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.IsHighlighter;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.IsHighlighter != value)
                {
                    polylineXML.IsHighlighter = value;
                    OnPropertyChanged("IsHighlighter");
                }
            }
        }

        #endregion

        #region IImGearARTPolyline Members

        /// <summary>
        /// Converts one stored XML point; an index outside the array throws from the array access.
        /// </summary>
        public ImGearPoint GetPoint(int index)
        {
            CheckRights(ImGearARTAccessRights.View);

            return XmlConverter.FromXmlPoint(polylineXML.Points[index]);
        }

        /// <summary>
        /// Needs Resize rights rather than Edit. It replaces the stored point and raises
        /// PointChanged, but it leaves the stored XML bounds unchanged.
        /// </summary>
        public void SetPoint(int index, ImGearPoint point)
        {
            CheckRights(ImGearARTAccessRights.Resize);

            polylineXML.Points[index] = XmlConverter.ToXmlPoint(point);

            OnPointChanged(new ImGearARTMarkPointEventArgs(point, this));
        }

        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTPolyline.SelectionPoints property instead.")]
        public ImGearPoint[] Points
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);

                // Allocates a new array on every read, converting each stored X and Y pair.
                ImGearPoint[] points = new ImGearPoint[NumberOfPoints];
                for (int iPoint = 0; iPoint < points.GetLength(0); iPoint++)
                {
                    points[iPoint] = XmlConverter.FromXmlPoint(
                        polylineXML.Points[iPoint].X,
                        polylineXML.Points[iPoint].Y);
                }

                return points;
            }
        }

        /// <summary>
        /// Needs Edit rights and appends after the last point.
        /// </summary>
        public void AddPoint(ImGearPoint point)
        {
            CheckRights(ImGearARTAccessRights.Edit);

            // NumberOfPoints is read again after the resize, so it already reports the new length.
            // With 3 points, the array grows to 4 and the new point lands at index 3.
            Array.Resize(ref polylineXML.Points, NumberOfPoints + 1);
            polylineXML.Points[NumberOfPoints - 1] = XmlConverter.ToXmlPoint(point);

            OnPointAdded(new ImGearARTMarkPointEventArgs(point, this));
        }

        /// <summary>
        /// Deletes count points starting at index and closes the gap. With 5 points, index 1 and
        /// count 2, the new array of 3 keeps point 0, moves 3 to 1 and 4 to 2.
        /// </summary>
        public void RemovePoints(int index, int count)
        {
            CheckRights(ImGearARTAccessRights.Edit);

            // Raises the invalid-parameter error when the range runs past the last point.
            if ((index + count) > NumberOfPoints)
            {
                ImGearException.ThrowError(ImGearErrorCodes.ART_INVALID_PARAMETER, StringTable.GetString2(2887));
            }

            int newArraySize = NumberOfPoints - count;
            ImGearARTXMLpoint[] newPointsArray = new ImGearARTXMLpoint[newArraySize];
            // Copies the points before the removed range unchanged.
            for (int iPoint = 0; iPoint < index; iPoint++)
            {
                newPointsArray[iPoint] = polylineXML.Points[iPoint];
            }

            // Shifts the points after the removed range down by count.
            for (int iPoint = index + count; iPoint < NumberOfPoints; iPoint++)
            {
                newPointsArray[iPoint - count] = polylineXML.Points[iPoint];
            }
            polylineXML.Points = newPointsArray;

            OnPointsRemoved(new ImGearARTMarkEventArgs(this));
        }

        [Obsolete("This property is deprecated and will be removed from the public API in a future release. Please use the ImGearARTPolyline.SelectionPoints.Count property instead.")]
        public int NumberOfPoints
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);

                // The length of the XML point array. AddPoint depends on this reflecting the array
                // immediately after the resize.
                return polylineXML.Points.GetLength(0); 
            }

            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
            }
        }

        /// <summary>
        /// The value is converted to the XML color form before the comparison, so the notification
        /// fires only when the stored color differs.
        /// </summary>
        public IImGearRGBQuad Color
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(polylineXML.Line.Color);
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb newColor = XmlConverter.ToXmlColor(value);
                if (polylineXML.Line.Color != newColor)
                {
                    polylineXML.Line.Color = newColor;
                    OnPropertyChanged("Color");
                }
            }
        }

        /// <summary>
        /// Stored in page units; Draw and GetBoundingRectangle scale it through the render
        /// converter.
        /// </summary>
        public int Width
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.Line.Width;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.Line.Width != value)
                {
                    polylineXML.Line.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Stored as an int; Draw turns it into a dash pattern through
        /// ImGearARTBorder.ApplyDashStyle.
        /// </summary>
        public ImGearARTPenStyle Style
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return (ImGearARTPenStyle)polylineXML.Line.Style;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.Line.Style != (int)value)
                {
                    polylineXML.Line.Style = (int)value;
                    OnPropertyChanged("Style");
                }
            }
        }

        /// <summary>
        /// Stored as the XML fill color. Draw uses it for the brush that fills the line heads, and
        /// a null value leaves the heads without a fill brush.
        /// </summary>
        public IImGearRGBQuad HeadFillColor
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(polylineXML.FillColor);
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb fillColor = XmlConverter.ToXmlColor(value);
                if (polylineXML.FillColor != fillColor)
                {
                    polylineXML.FillColor = fillColor;
                    OnPropertyChanged("HeadFillColor");
                }
            }
        }

        /// <summary>
        /// Used on a 0–255 scale. Draw divides it by 255 for the alpha factor, and SaveToData
        /// treats anything below 255 as a highlighter.
        /// </summary>
        public int Opacity
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.Opacity;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.Opacity != value)
                {
                    polylineXML.Opacity = value;
                    OnPropertyChanged("Opacity");
                }
            }
        }

        /// <summary>
        /// A closed polyline is drawn as a polygon, and no heads are drawn for it.
        /// </summary>
        public bool IsClosed
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.Closed;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.Closed != value)
                {
                    polylineXML.Closed = value;
                    OnPropertyChanged("IsClosed");
                }
            }
        }

        /// <summary>
        /// Stored as a byte, so the enum goes through int to byte. Values above 255 would wrap on
        /// the way in.
        /// </summary>
        public ImGearARTLineHeadType StartHeadType
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return (ImGearARTLineHeadType)polylineXML.StartHead.Type;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.StartHead.Type != (byte)(int)value)
                {
                    polylineXML.StartHead.Type = (byte)(int)value;
                    OnPropertyChanged("StartHeadType");
                }
            }
        }

        /// <summary>
        /// Passed with the length to ImGearARTLine for both drawing the head and sizing the render
        /// rectangle.
        /// </summary>
        public int StartHeadAngle
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.StartHead.Angle;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.StartHead.Angle != value)
                {
                    polylineXML.StartHead.Angle = value;
                    OnPropertyChanged("StartHeadAngle");
                }
            }
        }

        /// <summary>
        /// Head size in page units, paired with StartHeadAngle wherever the start head is drawn or
        /// measured.
        /// </summary>
        public int StartHeadLength
        {
            get
			{
				CheckRights(ImGearARTAccessRights.View);
                return polylineXML.StartHead.Length;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.StartHead.Length != value)
                {
                    polylineXML.StartHead.Length = value;
                    OnPropertyChanged("StartHeadLength");
                }
            }
        }

		/// <summary>
		/// Mirrors StartHeadType for the last point, using the same byte storage.
		/// </summary>
		public ImGearARTLineHeadType EndHeadType
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return (ImGearARTLineHeadType)polylineXML.EndHead.Type;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.EndHead.Type != (byte)(int)value)
                {
                    polylineXML.EndHead.Type = (byte)(int)value;
                    OnPropertyChanged("EndHeadType");
                }
            }
        }

        /// <summary>
        /// Angle of the end head, passed to ImGearARTLine alongside EndHeadLength.
        /// </summary>
        public int EndHeadAngle
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.EndHead.Angle;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.EndHead.Angle != value)
                {
                    polylineXML.EndHead.Angle = value;
                    OnPropertyChanged("EndHeadAngle");
                }
            }
        }

        /// <summary>
        /// Size of the end head, in the same units as StartHeadLength.
        /// </summary>
        public int EndHeadLength
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return polylineXML.EndHead.Length;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                if (polylineXML.EndHead.Length != value)
                {
                    polylineXML.EndHead.Length = value;
                    OnPropertyChanged("EndHeadLength");
                }
            }
        }

        /// <summary>
        /// Draw maps Flat and Round to GDI+ line and dash caps; any other value leaves the pen's
        /// default caps.
        /// </summary>
        public ImGearARTCapStyle CapStyle
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return (ImGearARTCapStyle)polylineXML.CapStyle;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                int capStyleValue = (int)value;
                if (polylineXML.CapStyle != capStyleValue)
                {
                    polylineXML.CapStyle = capStyleValue;
                    OnPropertyChanged("CapStyle");
                }
            }
        }

        /// <summary>
        /// Draw maps Miter and Round to GDI+ line joins; any other value leaves the pen's default
        /// join.
        /// </summary>
        public ImGearARTJoinStyle JoinStyle
        {
            get
            {
                CheckRights(ImGearARTAccessRights.View);
                return (ImGearARTJoinStyle)polylineXML.JoinStyle;
            }
            set
            {
                CheckRights(ImGearARTAccessRights.Edit);
                int joinStyleValue = (int)value;
                if (polylineXML.JoinStyle != joinStyleValue)
                {
                    polylineXML.JoinStyle = joinStyleValue;
                    OnPropertyChanged("JoinStyle");
                }
            }
        }

        #endregion

        /// <summary>
        /// Writes the mark into a legacy record as the reverse of the MarkRecord constructor. The
        /// record bounds come from the stored XML bounds, while the point offsets use Bounds
        /// computed from the current points; UpdateXmlBounds keeps the two in step.
        /// </summary>
        internal override void SaveToData(MarkRecord objectData)
        {
            objectData.Bounds = XmlConverter.ToXmlBounds(polylineXML.Bounds);
            objectData.Color = new ImGearRGBQuad(Color);
            objectData.Width = Width;
            objectData.Style = (int)Style;
            // Without legacy mode, opacity below 255 (for example 128) stores the highlighter flag
            // as 1, and full opacity leaves the record's flag as it was. In legacy mode the flag
            // mirrors IsHighlighter.
            if (!IsLegacyAppearanceModeEnabled)
            {
                // a mark that is not fully opaque is stored as a highlighter
                if (Opacity < 255)
                {
                    objectData.Highlighter = 1;
                }
            }
            else
            {
                objectData.Highlighter = IsHighlighter ? 1 : 0;
            }

			PointArray polylineData = new PointArray(polylineXML.Points.Length);

			// Read once before the loop, because each read of Bounds walks all the points. A point
			// at (110,70) with bounds Left 100 and Top 50 is stored as (10,20).
			ImGearRectangle bounds = Bounds;
            for (int iPoint = 0; iPoint < NumberOfPoints; iPoint++)
			{
				polylineData.Points[iPoint] = GetPoint(iPoint);
				// offset the points relative to the mark bounds
                polylineData.Points[iPoint].Offset(-bounds.Left, -bounds.Top);
			}

            // Stored under a key taken from the string table.
            objectData.SetObject(StringTable.GetString2(236), polylineData);
        }

        /// <summary>
        /// Returns the live XML object. Changes made through it skip the rights checks and change
        /// notifications.
        /// </summary>
        internal ImGearARTPolylineXML GetXmlData()
        {
            return polylineXML;
        }

        /// <summary>
        /// Lets the base class reach the XML state without knowing the concrete type.
        /// </summary>
        internal override object GetXmlObject()
        {
            return GetXmlData();
        }

        /// <summary>
        /// In Absolute2 mode the shape is drawn straight onto the target with a zero origin.
        /// Otherwise it is drawn into a temporary bitmap sized to the padded bounding rectangle and
        /// composited onto the target.
        /// </summary>
        internal override void Draw(RenderContext context, System.Drawing.Graphics graphics)
        {
            if (context.Mode == RenderContext.DisplayBackgroundModes.Absolute2)
            {
                Draw(context, graphics, new System.Drawing.Point(0, 0));
                return;
            }

            // calclulate the bounding region
            System.Drawing.Rectangle boundingRect = GetBoundingRectangle(context);
            // The rectangle's top-left becomes the drawing origin, so points land in bitmap-local
            // coordinates.
            System.Drawing.Point pt = new System.Drawing.Point(boundingRect.Left, boundingRect.Top);

            // When a scaled render window and a redact region are both present, drawing is clipped
            // to that region and skipped entirely when the two do not overlap.
            if (context.ScaledRenderWindow != -1 && context.Redact != null)
            {
                System.Drawing.Rectangle redactedRectangle = new System.Drawing.Rectangle(
                    context.Redact.Left,
                    context.Redact.Top,
                    context.Redact.Width,
                    context.Redact.Height);

                // if this mark is outside the redact region, then just exit
                if (!boundingRect.IntersectsWith(redactedRectangle))
                    return;

                // restrict the drawing area to the redacted region
                boundingRect.Intersect(redactedRectangle);
                // The origin moves with the clipped rectangle, so the bitmap still starts at its
                // top-left.
                pt = new System.Drawing.Point(boundingRect.Left, boundingRect.Top);
            }

            // create a bitmap for this mark
			using(System.Drawing.Bitmap monochromeBitmap = new System.Drawing.Bitmap(boundingRect.Width, boundingRect.Height))
			using(System.Drawing.Graphics markGraphics = System.Drawing.Graphics.FromImage(monochromeBitmap))
            {
                // create a color matrix and assign this mark's opacity to the transparency component of it
                System.Drawing.Imaging.ColorMatrix colorMatrix = new System.Drawing.Imaging.ColorMatrix();
                // Matrix33 scales the alpha channel. A mark with opacity 128 gets a factor of
                // 128/255 ≈ 0.50, while a highlighter keeps 1.0.
                if (IsHighlighter)
                {
                    // if it is a highlighter, then opacity is always set to opaque 
                    // because the highlighter class does opacity blending in a specialized way
                    // AlphaBlend and similar approaches produce artifacts at the overlap regions
                    colorMatrix.Matrix33 = 1.0f;
                }
                else
                {
                    colorMatrix.Matrix33 = (float)this.Opacity/255f;
                }

                System.Drawing.Imaging.ImageAttributes imageAttributes = new System.Drawing.Imaging.ImageAttributes();
                // The matrix applies when the temporary bitmap is drawn with these attributes.
                imageAttributes.SetColorMatrix(colorMatrix, System.Drawing.Imaging.ColorMatrixFlag.Default, System.Drawing.Imaging.ColorAdjustType.Bitmap);

                // draw this mark into the temp bitmap
                Draw(context, markGraphics, pt);

                // draw the temp bitmap into the screen graphics object
                if(polylineXML.IsHighlighter)
                {
                    // Declared outside the blitter's using block, so the blitter is disposed right
                    // after composing while the composed bitmap stays alive until it has been
                    // drawn and then disposed.
                    System.Drawing.Bitmap renderedBitmap = null;
                    using(GdiMaskBlitter hackContext = new GdiMaskBlitter(context.RotationValue, new System.Drawing.Rectangle(boundingRect.Left, boundingRect.Top, boundingRect.Width, boundingRect.Height), context.DisplayBackground))
                        renderedBitmap = hackContext.ComposeMasked(monochromeBitmap);
                    using (renderedBitmap)
                        graphics.DrawImage(renderedBitmap, boundingRect, 0, 0, boundingRect.Width, boundingRect.Height,
                        System.Drawing.GraphicsUnit.Pixel, imageAttributes);
                }
                else
                    graphics.DrawImage(monochromeBitmap, boundingRect, 0, 0, boundingRect.Width, boundingRect.Height,
                        System.Drawing.GraphicsUnit.Pixel, imageAttributes);
            }
        }

        /// <summary>
        /// Draws the shape onto the given graphics with points shifted by drawingOrigin. Colors are
        /// created fully opaque because opacity is applied later by the color matrix.
        /// </summary>
        private void Draw(RenderContext context, System.Drawing.Graphics graphics, System.Drawing.Point drawingOrigin)
        {
            // The pen width is converted from page units to device units.
            float scaleWidth = context.Converter.ScaleLength(Width);
            System.Drawing.Pen pen = null;
            System.Drawing.Color colorCode = System.Drawing.Color.Black;
            System.Drawing.Color headColorCode = System.Drawing.Color.Black;
            System.Drawing.Brush headFillBrush = null;
            // Without a line color no pen is created, and the shaft and heads are skipped.
            if (Color != null)
            {
                colorCode = context.CreateColor(255, Color.Red, Color.Green, Color.Blue);
                pen = new System.Drawing.Pen(colorCode, scaleWidth);
                switch (CapStyle)
                {
                    case ImGearARTCapStyle.Flat:
                        pen.StartCap = System.Drawing.Drawing2D.LineCap.Flat;
                        pen.EndCap = System.Drawing.Drawing2D.LineCap.Flat;
                        pen.DashCap = System.Drawing.Drawing2D.DashCap.Flat;
                        break;
                    case ImGearARTCapStyle.Round:
                        pen.StartCap = System.Drawing.Drawing2D.LineCap.Round;
                        pen.EndCap = System.Drawing.Drawing2D.LineCap.Round;
                        pen.DashCap = System.Drawing.Drawing2D.DashCap.Round;
                        break;
                }
                switch (JoinStyle)
                {
                    case ImGearARTJoinStyle.Miter:
                        pen.LineJoin = System.Drawing.Drawing2D.LineJoin.Miter;
                        break;
                    case ImGearARTJoinStyle.Round:
                        pen.LineJoin = System.Drawing.Drawing2D.LineJoin.Round;
                        break;
                }
                ImGearARTBorder.ApplyDashStyle(pen, Style);
            }
            if (HeadFillColor != null)
            {
                headColorCode = context.CreateColor(255, HeadFillColor.Red, HeadFillColor.Green, HeadFillColor.Blue);
                headFillBrush = new System.Drawing.SolidBrush(headColorCode);
            }

            // Each pair of neighbours is mapped, so interior indices are written twice with the
            // same value. For n points the loop runs n-1 times.
            System.Drawing.Point[] drawingPoints = new System.Drawing.Point[polylineXML.Points.Length];
            for (int i = 0; i < polylineXML.Points.Length - 1; i++)
            {
                ImGearPoint point1 = XmlConverter.FromXmlPoint(polylineXML.Points[i].X, polylineXML.Points[i].Y);
                ImGearPoint point2 = XmlConverter.FromXmlPoint(polylineXML.Points[i + 1].X, polylineXML.Points[i + 1].Y);
                drawingPoints[i] = TranslateToDrawingPoint(context.Converter, drawingOrigin, point1);
                drawingPoints[i + 1] = TranslateToDrawingPoint(context.Converter, drawingOrigin, point2);
            }
            // heads
            if (!IsClosed)
            {
                if (NumberOfPoints >= 2)
                {
                    ImGearPoint point = GetPoint(0);
                    ImGearPoint nextPoint = GetPoint(1);
                    if (Color != null)
                    {
                        // DrawHead receives the endpoint by ref, and the returned value is what
                        // the line's first drawing point is rebuilt from.
                        ImGearARTLine.DrawHead(ref point, nextPoint, StartHeadAngle,
                            StartHeadLength, StartHeadType, graphics, pen, colorCode, headFillBrush, context, drawingOrigin);
                        drawingPoints[0] = TranslateToDrawingPoint(context.Converter, drawingOrigin, point);
                    }

                    // The end head points from the second-to-last vertex toward the last one, and
                    // the last drawing point is rebuilt from the value DrawHead returns.
                    point = GetPoint(NumberOfPoints - 1);
                    nextPoint = GetPoint(NumberOfPoints - 2);
                    if (Color != null)
                    {
                        ImGearARTLine.DrawHead(ref point, nextPoint, EndHeadAngle, 
                            EndHeadLength, EndHeadType, graphics, pen, colorCode, headFillBrush, context, drawingOrigin);
                        drawingPoints[NumberOfPoints - 1] = TranslateToDrawingPoint(context.Converter, drawingOrigin, point);
                    }
                }
            }

            // A closed polyline is drawn as a polygon, which joins the last point back to the
            // first; an open one is drawn as connected segments.
            if (pen != null)
            {
				if (IsClosed)
				{
					graphics.DrawPolygon(pen, drawingPoints);
				}
				else
				{
					graphics.DrawLines(pen, drawingPoints);
				}
            }
        }

        /// <summary>
        /// Needs at least two points. It gathers three points from each head polygon plus every
        /// interior vertex in device coordinates, so the endpoints contribute only through the head
        /// polygons.
        /// </summary>
        private System.Drawing.Rectangle GetBoundingRectangle(RenderContext context)
        {
            // calculate the bouding box for all points, heads and markers
			ImGearPoint startHeadPoint = SelectionPoints[0];
			ImGearPoint startHeadNextPoint = SelectionPoints[1];
			ImGearPoint endHeadPoint = SelectionPoints[SelectionPoints.Count - 1];
			ImGearPoint endHeadNextPoint = SelectionPoints[SelectionPoints.Count - 2];
            // Holds six head points plus n-2 interior vertices. With 4 points the array has 8
            // slots, and vertices 1 and 2 fill slots 6 and 7.
            System.Drawing.Point[] drawingPoints = new System.Drawing.Point[6 + SelectionPoints.Count - 2];

            // calculate the head polygons
            System.Drawing.Point[] startHeadPolygon = ImGearARTLine.ComputeHeadPoints(context.Converter, startHeadPoint, startHeadNextPoint,
                StartHeadAngle, StartHeadLength, StartHeadType);
            System.Drawing.Point[] endHeadPolygon = ImGearARTLine.ComputeHeadPoints(context.Converter, endHeadPoint, endHeadNextPoint,
				EndHeadAngle, EndHeadLength, EndHeadType);
            drawingPoints[0] = startHeadPolygon[0];
            drawingPoints[1] = startHeadPolygon[1];
            drawingPoints[2] = startHeadPolygon[2];
            drawingPoints[3] = endHeadPolygon[0];
            drawingPoints[4] = endHeadPolygon[1];
            drawingPoints[5] = endHeadPolygon[2];

            // calculate all other part of the polyline
            for (int iPointIndex = 1; iPointIndex < SelectionPoints.Count - 1; iPointIndex++)
            {
                drawingPoints[5 + iPointIndex] = context.Converter.MapPoint(SelectionPoints[iPointIndex]);
            }

            // The extremes start at the first head point and grow across all collected points.
            int minX = drawingPoints[0].X;
            int minY = drawingPoints[0].Y;
            int maxX = minX;
            int maxY = minY;

            // find the bounding rect from the points
            for (int iPoint = 1; iPoint < drawingPoints.Length; iPoint++)
            {
                minX = Math.Min(minX, drawingPoints[iPoint].X);
                minY = Math.Min(minY, drawingPoints[iPoint].Y);
                maxX = Math.Max(maxX, drawingPoints[iPoint].X);
                maxY = Math.Max(maxY, drawingPoints[iPoint].Y);
            }

            // The margin is three scaled pen widths on each side, plus one so both edge pixels are
            // included. For minX 10, maxX 50 and pen width 2, the result runs from 4 with width
            // 53.
            int penWidth = context.Converter.ScaleLength(Width);
            minX -= 3 * penWidth;
            minY -= 3 * penWidth;
            maxX += 3 * penWidth;
            maxY += 3 * penWidth;

            // return the required reference rect
            return new System.Drawing.Rectangle(minX, minY, maxX - minX + 1, maxY - minY + 1);
        }

        /// <summary>
        /// Maps a page point to device space and then makes it relative to the origin. A device
        /// point (120,80) with origin (100,50) becomes (20,30).
        /// </summary>
        private static System.Drawing.Point TranslateToDrawingPoint(ConverterBase converter, System.Drawing.Point drawingOrigin, ImGearPoint point)
        {
            // translate the drawing point using the offset
            System.Drawing.Point drawingPoint = converter.MapPoint(point);
            drawingPoint.X = drawingPoint.X - drawingOrigin.X;
            drawingPoint.Y = drawingPoint.Y - drawingOrigin.Y;
            return drawingPoint;
        }

		/// <summary>
		/// Hands the mark to a visitor along with the view settings and mapper; a null visitor does
		/// nothing.
		/// </summary>
		internal override void Accept(MarkVisitor visitor, ViewSettings settings, CoordinateMapper mapper)
        {
			if (visitor != null)
                visitor.Visit(this, settings, mapper);
        }

		/// <summary>
		/// Hit testing is delegated to the shared default page holder. When none is set, the point
		/// always counts as outside.
		/// </summary>
		internal override ImGearARTMarkHitTest HitTest(ImGearDoublePoint point, ViewSettings settings, CoordinateMapper mapper, bool ignoreNonPrinting)
        {
            if (ImGearARTPage.defaultPageHolder != null)
			{
				return ImGearARTPage.defaultPageHolder.HitTestMark(this, point, settings, mapper, ignoreNonPrinting);
			}

			return ImGearARTMarkHitTest.OUTSIDE;
        }

        /// <summary>
        /// Writes the type directly, with no rights check and no notification.
        /// </summary>
        internal override void SetMarkType(ImGearARTMarkType markType)
		{
            polylineXML.Mark.Type = (int)markType;
		}

		#region IImGearARTMark Members

        /// <summary>
        /// Needs Move rights. It shifts both the stored bounds and each point by the same offset,
        /// so they stay in step.
        /// </summary>
        public override void Move(int offsetX, int offsetY)
        {
            CheckRights(ImGearARTAccessRights.Move);
            polylineXML.Bounds.X += offsetX;
            polylineXML.Bounds.Y += offsetY;

            foreach (ImGearARTXMLpoint point in polylineXML.Points)
            {
                point.X += offsetX;
                point.Y += offsetY;
            }

            OnPropertyChanged("Move");
        }

        /// <summary>
        /// Turns each stored point about the centre through the base RotatePoint and writes it
        /// back. The stored XML bounds are left as they are, and the change is reported as "Move".
        /// </summary>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
			for (int pointIndex = 0; pointIndex < polylineXML.Points.Length; pointIndex++)
			{
				ImGearPoint point = RotatePoint(center, XmlConverter.FromXmlPoint(polylineXML.Points[pointIndex]), rotationAngle);
				polylineXML.Points[pointIndex] = XmlConverter.ToXmlPoint(point);
			}

            OnPropertyChanged("Move");
        }

        /// <summary>
        /// Mirrors each stored point about the centre through the base FlipPoint, in the same way
        /// Rotate turns them, and reports the change as "Move".
        /// </summary>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {	
			for (int pointIndex = 0; pointIndex < polylineXML.Points.Length; pointIndex++)
			{
				ImGearPoint point = FlipPoint(center, XmlConverter.FromXmlPoint(polylineXML.Points[pointIndex]), flipMode);
				polylineXML.Points[pointIndex] = XmlConverter.ToXmlPoint(point);
			}

            OnPropertyChanged("Move");
        }

        /// <summary>
        /// Needs at least two points. The first and last vertices add caps toward their neighbour,
        /// interior vertices add joins with both neighbours, and then heads and selection handles
        /// are added. With 3 points, vertex 0 caps toward 1, vertex 1 joins 0 and 2, and vertex 2
        /// caps toward 1.
        /// </summary>
        public override ImGearRectangle GetRenderBounds(ImageGear.Display.IImGearPageDisplay pageDisplay)
        {
			MarkGeometry markBounds = new MarkGeometry(pageDisplay);
            // Each access to Points builds a fresh array, so the loop below rebuilds it several
            // times per vertex.
            int numberPoints = this.Points.Length - 1;
			for (int index = 0; index <= numberPoints; index++)
			{
				if (index == 0)
				{
                    markBounds.AddCapPoints(this.Points[index], this.Points[index + 1], this.Width, this.CapStyle);
					continue;
				}
                else if (index == numberPoints)
                {
					markBounds.AddCapPoints(this.Points[index], this.Points[index - 1], this.Width, this.CapStyle);
					continue;
				}

                markBounds.AddJoinPoints(this.Points[index], this.Points[index - 1], this.Points[index + 1], this.Width, this.JoinStyle);
			}

            // Add head bounding
            if (this.polylineXML.StartHead != null)
			{
                markBounds.AddLineHeadPoints(this.Points[0], this.Points[1], this.StartHeadType, this.StartHeadLength, this.StartHeadAngle, this.Width, this.CapStyle, this.JoinStyle);
			}
            if (this.polylineXML.EndHead != null)
            {
                markBounds.AddLineHeadPoints(this.Points[numberPoints], this.Points[numberPoints - 1], this.EndHeadType, this.EndHeadLength, this.EndHeadAngle, this.Width, this.CapStyle, this.JoinStyle);
            }

            // Add bounds for selection nodes
            markBounds.AddSelectionPoints(this.SelectionType, this.SelectionPoints, 4, this.Bounds, 4);

			return markBounds.GetBounds();
        }

        /// <summary>
        /// Copies the bounds computed from the current points into the XML object and serializes
        /// the property bag into the mark's user data as a Base64 string.
        /// </summary>
        internal override void UpdateXmlBounds()
        {
            if (polylineXML != null)
            {
                polylineXML.Bounds = XmlConverter.ToXmlRectangle(Bounds);
            }
            if (polylineXML != null && polylineXML.Mark != null)
            {
                polylineXML.Mark.UserData = this.CreateBase64StringFromPropertyBag();
                GetPropertyBag(polylineXML.Mark);
            }
        }

        /// <summary>
        /// Drops the in-memory property bag and, when the XML mark carries non-empty user data,
        /// rebuilds the bag from that Base64 string, reversing UpdateXmlBounds.
        /// </summary>
        internal override void ClearUserData(LoadContext loadContext)
		{
			m_propertyBag = null;
			if (polylineXML != null)
			{
				if (polylineXML.Mark != null &&
					polylineXML.Mark.UserData != null &&
					polylineXML.Mark.UserData.Length > 0)
				{
					this.CreatePropertyBagFromBase64String(polylineXML.Mark.UserData);
					this.SetPropertyBag(polylineXML.Mark);
				}
			}
		}

		#endregion
    }

	#endregion
}

#endregion
