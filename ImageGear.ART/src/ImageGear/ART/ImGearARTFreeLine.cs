using System;
using System.IO;
using System.Drawing;
using ImageGear.Core;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// Declares free hand drawing line.
    /// </summary>
    public class ImGearARTFreeLine : ImGearARTMark
    {
        #region Implementation

        /// <summary>
        /// Free lines are implemented as polylines.
        /// </summary>
        internal ImGearARTPolyline Path;

        /// <summary>
        /// Selection type comes from the wrapped polyline, so a free line is selected point by
        /// point like a polyline.
        /// </summary>
        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ((ImGearARTSelection)Path).SelectionType;
            }
        }

        internal override Object SelectionData
        {
            get
            {
                return Path.SelectionData;
            }
        }

        #endregion Implementation

        #region Properties

        /// <summary>
        /// Indicates whether mark is visible or not. If set to true - it is visible, else - invisible.
        /// </summary>
        public override bool Visible
        {
            get
            {
                return Path.Visible;
            }
            set
            {
                Path.Visible = value;
            }
        }

        /// <summary>
        /// Mark type.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                return ImGearARTMarkType.FREEHAND_LINE;
            }
        }

        /// <summary>
        /// Rectangle, that contains given mark.
        /// </summary>        
        public override ImGearRectangle Bounds
        {
            get
            {
                // return bounds of polyline
                return Path.Bounds;
            }
        }

        /// <summary>
        /// Coordinates of the specified polygon points.
        /// </summary>
        /// <param name="index">Point index from the zero base.</param>
        /// <returns>Polygon point.</returns>
        public ImGearPoint GetPoint(int index)
        {
            return Path.GetPoint(index);
        }

        /// <summary>
        /// Sets the specified polygon point coordinates.
        /// </summary>
        /// <param name="index">Point index from the zero base.</param>
        /// <param name="point">Point.</param>
        public void SetPoint(int index, ImGearPoint point)
        {
            // Index bounds are those of the polyline; this wrapper does no range check of its own.
            Path.SetPoint(index, point);
        }

        /// <summary>
        /// Polygon points.
        /// </summary>
        public ImGearPoint[] Points
        {
            get
            {
                return Path.Points;
            }
        }

        /// <summary>
        /// Number of points in polygon.
        /// </summary>
        public int NumberOfPoints
        {
            // Changing NumberOfPoints resizes the polyline's point list, which also changes what
            // Points and GetPoint return.
            get
            {
                return Path.NumberOfPoints;
            }
            set
            {
                Path.NumberOfPoints = value;
            }
        }

        /// <summary>
        /// Polygon color.
        /// </summary>
        public IImGearRGBQuad Color
        {
            get
            {
                return Path.Color;
            }
            set
            {
                Path.Color = value;
            }
        }

        /// <summary>
        /// Polygon width in pixels.
        /// </summary>
        public int Width
        {
            get
            {
                return Path.Width;
            }
            set
            {
                Path.Width = value;
            }
        }

        /// <summary>
        /// If true, semi-transparent.
        /// </summary>
        public bool Highlight
        {
            get
            {
                // Any opacity below 255 reads as highlighted, so a record with, for example,
                // opacity 200 still reports true.
                return Path.Opacity < 255;
            }
            set
            {
                // Setting maps only to 127 or 255; an opacity read from a record is lost once this
                // is written.
                Path.Opacity = value ? 127 : 255;
            }
        }

        /// <summary>
        /// If true, closed.
        /// </summary>
        public bool IsClosed
        {
            get
            {
                return Path.IsClosed;
            }
            set
            {
                Path.IsClosed = value;
            }
        }

        #endregion Properties

        #region Constructors

        /// <summary>
        /// Rebuilds the mark from a stored record by handing it whole to the polyline.
        /// </summary>
        internal ImGearARTFreeLine(MarkRecord record) : base()
        {
            Path = new ImGearARTPolyline(record);
        }

        /// <summary>
        /// Writes only the polyline's record, so a saved free line holds polyline data.
        /// </summary>
        internal override void WriteRecord(MarkRecord record)
        {
            Path.WriteRecord(record);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="points">Points of the line.</param>
        /// <param name="color">Mark's color.</param>        
        public ImGearARTFreeLine(ImGearPoint[] points,
            IImGearRGBQuad color)
            : base()
        {
            // create polyline
            Path = new ImGearARTPolyline(points, color);
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="points">Points of the line.</param>
        /// <param name="color">Mark's color.</param>
        /// <param name="width">Mark's width.</param>
        /// <param name="isHighlighted">Is the mark highlighted or not.</param>
        /// <param name="isClosed">Is the mark closed or not.</param>
        public ImGearARTFreeLine(ImGearPoint[] points,
			IImGearRGBQuad color,
			int width,
			bool isHighlighted,
			bool isClosed)
			: base()
        {
            // create polyline
            Path = new ImGearARTPolyline(points,
                color,
                ImGearARTPenStyle.SOLID,
                width,
                isHighlighted ? 127 : 255,
                isClosed);
        }

        internal override Object GetState()
        {
            return Path.GetState();
        }

        internal override void DrawMark(DrawContext context, Graphics graphics)
        {
            Path.DrawMark(context, graphics);
        }

        /// <summary>
        /// Left empty: the free line's type is fixed by Type and never changes the wrapped
        /// polyline.
        /// </summary>
        internal override void ApplyMarkType(ImGearARTMarkType markType)
        {
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Moves mark by Offset from current position in both directions - horizontal and vertical separately.
        /// </summary>
        /// <param name="offsetX"> Offset of mark in horizontal direction. If value is negative - mark will 
        /// be moved left, otherwise - right. </param>
        /// <param name="offsetY"> Offset of mark in vertical direction. If value is negative - mark will 
        /// be moved up, otherwise - down. </param>
        public override void Move(int offsetX, int offsetY)
        {
            // move area
            Path.Move(offsetX, offsetY);
        }

        /// <summary>
        /// Update brackets are passed straight through; every BeginUpdate must be matched by
        /// EndUpdate.
        /// </summary>
        internal override void BeginUpdate()
        {
            Path.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            Path.EndUpdate();
        }

        #endregion Methods
    }
}
