using System;
using System.Drawing;
using ImageGear.Core;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// Declares fill color mark.
    /// </summary>
    public class ImGearARTHighlighter : ImGearARTMark
    {
        #region Implementation

        /// <summary>
        /// Box.
        /// </summary>
        internal ImGearARTRectangle Shape;

        /// <summary>
        /// Selection type comes from the wrapped rectangle through its ImGearARTSelection view, so
        /// a highlighter is selected and hit-tested exactly like a plain box.
        /// </summary>
        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ((ImGearARTSelection)Shape).SelectionType;
            }
        }

        internal override Object SelectionData
        {
            get
            {
                return Shape.SelectionData;
            }
        }

        #endregion Implementation

        #region Properties

        /// <summary>
        /// Left coordinate, shows where left separator of a mark is.
        /// </summary>
        public int X
        {
            get
            {
                return Shape.X;
            }
            set
            {
                Shape.X = value;
            }
        }

        /// <summary>
        /// Top coordinate, shows where top separator of a mark is.
        /// </summary>
        public int Y
        {
            get
            {
                return Shape.Y;
            }
            set
            {
                Shape.Y = value;
            }
        }

        /// <summary>
        /// Width of mark, shows a space between left and right separators of a mark.
        /// </summary>
        public int Width
        {
            get
            {
                return Shape.Width;
            }
            set
            {
                Shape.Width = value;
            }
        }

        /// <summary>
        /// Height of mark, shows a space between top and bottom separators of a mark.
        /// </summary>
        public int Height
        {
            get
            {
                return Shape.Height;
            }
            set
            {
                Shape.Height = value;
            }
        }

        /// <summary>
        /// Indicates whether mark is visible or not. If set to true - it is visible, else - invisible.
        /// </summary>
        public override bool Visible
        {
            get
            {
                return Shape.Visible;
            }
            set
            {
                Shape.Visible = value;
            }
        }

        /// <summary>
        /// Mark type.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                return ImGearARTMarkType.HIGHLIGHTER;
            }
        }

        /// <summary>
        /// Rectangle, that contains given mark.
        /// </summary>        
        public override ImGearRectangle Bounds
        {
            get
            {
                return Shape.Bounds;
            }
        }

        /// <summary>
        /// Fill color of a shape.
        /// </summary>
        public IImGearRGBQuad FillColor
        {
            get
            {
                return Shape.FillColor;
            }
            set
            {
                Shape.FillColor = value;
            }
        }

        #endregion Properties

        #region Constructors

        /// <summary>
        /// Rebuilds the mark from a stored record; the record is handed whole to the rectangle, so
        /// the highlighter keeps no fields of its own to restore.
        /// </summary>
        internal ImGearARTHighlighter(MarkRecord record) : base()
        {
            Shape = new ImGearARTRectangle(record);
        }

        /// <summary>
        /// Writes only the rectangle's record, so a saved highlighter holds the same data as a
        /// rectangle with opacity 127.
        /// </summary>
        internal override void WriteRecord(MarkRecord record)
        {
            Shape.WriteRecord(record);
        }

        /// <summary>
        /// Constructor. Sets left top coordinates, width, height and color of the created mark.
        /// </summary>
        /// <param name="rect">Rectangle to which mark will be applied.</param>
        /// <param name="fillColor">Fill color of a shape.</param>
        public ImGearARTHighlighter(IImGearRectangle rect,
            IImGearRGBQuad fillColor)
            : base()
        {
            // create rectangle
            Shape = new ImGearARTRectangle(rect, fillColor);
            // set opacity
            Shape.Opacity = 127;
        }

        /// <summary>
        /// State is the rectangle's state, so undo and redo of a highlighter go through the wrapped
        /// shape.
        /// </summary>
        internal override Object GetState()
        {
            return Shape.GetState();
        }

        internal override void DrawMark(DrawContext context, Graphics graphics)
        {
            Shape.DrawMark(context, graphics);
        }

        /// <summary>
        /// Left empty: the highlighter's type is fixed by Type and never changes the wrapped
        /// rectangle.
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
            Shape.Move(offsetX, offsetY);
        }

        /// <summary>
        /// Update brackets are passed straight through; every BeginUpdate must be matched by
        /// EndUpdate on the same shape.
        /// </summary>
        internal override void BeginUpdate()
        {
            Shape.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            Shape.EndUpdate();
        }

        #endregion Methods
    }
}
