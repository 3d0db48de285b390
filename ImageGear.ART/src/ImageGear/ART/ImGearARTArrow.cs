using System;
using System.Drawing;
using ImageGear.Core;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// Declares right arrow.
    /// </summary>
    public class ImGearARTArrow : ImGearARTMark
    {
        #region Implementation

        /// <summary>
        /// Line that implements arrow.
        /// </summary>
        internal ImGearARTLine Line;

        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                // Selection type comes from the wrapped line, so an arrow is selected by its two
                // end points.
                return ((ImGearARTSelection)Line).SelectionType;
            }
        }

        internal override Object SelectionData
        {
            get
            {
                return ((ImGearARTSelection)Line).SelectionData;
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
                return Line.Visible;
            }
            set
            {
                Line.Visible = value;
            }
        }

        /// <summary>
        /// Mark type.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                return ImGearARTMarkType.ARROW;
            }
        }

        /// <summary>
        /// Rectangle, that contains given mark.
        /// </summary>        
        public override ImGearRectangle Bounds
        {
            get
            {
                return Line.Bounds;
            }
        }

        /// <summary>
        /// Starting point. If your mark is arrow, it is arrow tail.
        /// </summary>
        public ImGearPoint StartPoint
        {
            get
            {
                return Line.StartPoint;
            }
            set
            {
                Line.StartPoint = value;
            }
        }

        /// <summary>
        /// End point. If your mark is arrow, it is arrow top.
        /// </summary>
        public ImGearPoint EndPoint
        {
            get
            {
                return Line.EndPoint;
            }
            set
            {
                Line.EndPoint = value;
            }
        }

        /// <summary>
        /// Line/arrow color.
        /// </summary>
        public IImGearRGBQuad Color
        {
            get
            {
                return Line.Color;
            }
            set
            {
                Line.Color = value;
                // The head takes the same color as the shaft; setting only Line.Color would leave
                // a filled head in the old color.
                Line.HeadFillColor = value;
            }
        }

        /// <summary>
        /// Line/arrow width in pixels.
        /// </summary>
        public int Width
        {
            get
            {
                return Line.Width;
            }
            set
            {
                Line.Width = value;
            }
        }

        /// <summary>
        /// if True, draws mark at 50% opacity.
        /// </summary>
        public bool Highlight
        {
            get
            {
                // Any opacity below 255 reads as highlighted; setting maps only to 127 or 255.
                return Line.Opacity < 255;
            }
            set
            {
                Line.Opacity = value ? 127 : 255;
            }
        }

        /// <summary>
        /// Head style.
        /// </summary>
        public ImGearARTLineHeadType HeadType
        {
            get
            {
				// The arrow head lives at the line's start end, so all head properties go to the
				// Start head values, not the End ones.
				return Line.StartHeadType;
            }
            set
            {
				Line.StartHeadType = value;
            }
        }
		
        /// <summary>
        /// Head angle. It is absolute value of angle between lines
        /// which form arrow and going along edge of the first two
        /// last points of line. In degree.
        /// </summary>
        public int HeadAngle
        {
            get
            {
				return Line.StartHeadAngle;
            }
            set
            {
                Line.StartHeadAngle = value;
            }
        }
		
        /// <summary>
        /// Length of line that crossing arrow perpendicular between
        /// top point on arrow and opposite line that forms head
        /// angle side. In pixel with 72 dpi resolution.
        /// </summary>
        public int HeadLength
        {
            get
            {
				return Line.StartHeadLength;
            }
            set
            {
                Line.StartHeadLength = value;
            }
        }

        #endregion Properties

        #region Constructors

        internal ImGearARTArrow(MarkRecord record) : base()
        {
			// A stored record does not mark the line as an arrow, so the pointer head is put back
			// after loading.
			Line = new ImGearARTLine(record);
			Line.StartHeadType = ImGearARTLineHeadType.POINTER;
        }

        internal override void WriteRecord(MarkRecord record)
        {
            // The line's own type is saved, the arrow type is applied so the record is written as
            // an arrow, and then the old type is restored. Skipping the restore would leave the
            // inner line carrying the arrow type after a save.
            ImGearARTMarkType lineType = Line.Type;
            Line.ApplyMarkType(Type);
            Line.WriteRecord(record);
			Line.ApplyMarkType(lineType);
        }
		
        /// <summary>
        /// Arrow constructor.
        /// </summary>
        /// <param name="startPoint">Tail start point.</param>
        /// <param name="endPoint">Tail end point.</param>
        /// <param name="color">Arrow's color.</param>
        public ImGearARTArrow(ImGearPoint startPoint,
            ImGearPoint endPoint,
            IImGearRGBQuad color)
            : base()
        {
            // create line
			Line = new ImGearARTLine(startPoint, 
                endPoint, 
                color);
			// The plain line constructor gives no head, so a pointer head is set here to make it
			// an arrow.
			Line.StartHeadType = ImGearARTLineHeadType.POINTER;
        }
		
        /// <summary>
        /// Arrow constructor.
        /// </summary>
        /// <param name="startPoint">Tail start point.</param>
        /// <param name="endPoint">Tail end point.</param>
        /// <param name="color">Arrow's color.</param>
        /// <param name="width">Arrow's width.</param>
        /// <param name="isHighlighted">Is the arrow highlighted or not.</param>
        public ImGearARTArrow(ImGearPoint startPoint,
			ImGearPoint endPoint,
			IImGearRGBQuad color,
			int width,
			bool isHighlighted)
			: base()
        {
            // create line
			Line = new ImGearARTLine(startPoint, 
                endPoint, 
                color,
				ImGearARTPenStyle.SOLID,
				width,
				isHighlighted ? 127 : 255);
			// The pointer head is set after building the line, so it overrides whatever head the
			// line constructor chose.
			Line.StartHeadType = ImGearARTLineHeadType.POINTER;
        }
		
        /// <summary>
        /// Arrow constructor.
        /// </summary>
        /// <param name="startPoint">Tail start point.</param>
        /// <param name="endPoint">Tail end point.</param>
        /// <param name="color">Arrow's color.</param>
        /// <param name="width">Arrow's width.</param>
        /// <param name="isHighlighted">Is the arrow highlighted or not.</param>
        /// <param name="headType">head type.</param>
        /// <param name="headAngle">Head angle.</param>
        /// <param name="headLength">Head length.</param>
        public ImGearARTArrow(ImGearPoint startPoint,
			ImGearPoint endPoint,
			IImGearRGBQuad color,
			int width,
			bool isHighlighted,
			ImGearARTLineHeadType headType,
			int headAngle,
			int headLength)
			: base()
        {
            // create line
			Line = new ImGearARTLine(startPoint, 
                endPoint, 
                color,
				ImGearARTPenStyle.SOLID,
				width,
				isHighlighted ? 127 : 255,
				color,
				headType,
				headAngle,
				headLength,
				ImGearARTLineHeadType.NONE,
				0,
				0);
        }

        internal override Object GetState()
        {
            return Line.GetState();
        }

        internal override void DrawMark(DrawContext context, Graphics graphics)
        {
            Line.DrawMark(context, graphics);
        }

        /// <summary>
        /// Left empty: the arrow's type is set on the line only while writing a record.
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
            // move line
            Line.Move(offsetX, offsetY);
        }

        internal override void BeginUpdate()
        {
            Line.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            Line.EndUpdate();
        }

        #endregion Methods
	}
}
