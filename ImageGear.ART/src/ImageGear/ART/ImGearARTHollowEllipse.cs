using ImageGear.Core;
using System;
using System.Drawing;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// A hollow ellipse
    /// </summary>
    public class ImGearARTHollowEllipse : ImGearARTMark
    {
        /// <summary>
        /// All state and drawing are delegated to this ellipse; this class only fixes the type and
        /// exposes a border-only view.
        /// </summary>
        internal ImGearARTEllipse ellipse;
        #region internals
        internal ImGearARTHollowEllipse(MarkRecord record)
        {
            ellipse = new ImGearARTEllipse(record);
        }

        internal override void WriteRecord(MarkRecord record)
        {
            ellipse.WriteRecord(record);
        }
        #endregion
        /// <summary>
        /// Creates a rectangle hollow ellipse.
        /// </summary>
        /// <param name="rect">An ImGearRectangle specifying the area occupied by this mark.</param>
        /// <param name="borderColor">The RGB values of the border color.</param>
        public ImGearARTHollowEllipse(IImGearRectangle rect, IImGearRGBQuad borderColor)
        {
            // The short form uses a solid 1 unit border at the ellipse's default opacity.
            ellipse = new ImGearARTEllipse(rect, borderColor, ImGearARTPenStyle.SOLID, 1);
        }
        /// <summary>
        /// Creates a rectangle hollow ellipse, along with the border attributes specified by the borderColor and borderWidth parameters, along with additional information on highlighting.
        /// </summary>
        /// <param name="rect">An ImGearRectangle specifying the area occupied by this mark.</param>
        /// <param name="borderColor">The RGB values of the border color.</param>
        /// <param name="borderWidth">The width of the border in ImGear-MarK coordinates.</param>
        /// <param name="isHighlighted">Indicates if the mark is highlighted.</param>
        public ImGearARTHollowEllipse(IImGearRectangle rect, IImGearRGBQuad borderColor, int borderWidth, bool isHighlighted)
        {
            ellipse = new ImGearARTEllipse(rect, borderColor, ImGearARTPenStyle.SOLID, borderWidth);
            // Highlight is stored only as opacity: 127 when highlighted, 255 otherwise.
            ellipse.Opacity = isHighlighted ? 127 : 255;
        }

        internal override object GetState()
        {
            return this.ellipse.GetState();
        }

        internal override void DrawMark(DrawContext context, System.Drawing.Graphics graphics)
        {
            ellipse.DrawMark(context, graphics);
        }

        /// <summary>
        /// The type is fixed to HOLLOW_ELLIPSE by the Type property, so a requested change is
        /// ignored.
        /// </summary>
        internal override void ApplyMarkType(ImGearARTMarkType type)
        {
            //no op
        }

        /// <summary>
        /// Moves the mark the specified horizontal and vertical distances, relative to its current position.
        /// </summary>
        /// <param name="offsetX">Specifies the mark's horizontal movement, in mark coordinates.</param>
        /// <param name="offsetY">Specifies the mark's vertical movement, in mark coordinates.</param>
        public override void Move(int offsetX, int offsetY)
        {
            ellipse.Move(offsetX, offsetY);
        }

        internal override void BeginUpdate()
        {
            ellipse.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            ellipse.EndUpdate();
        }

        /// <summary>
        //The selection type of the mark.
        /// </summary>
        /// <internal_summary>This property is a carryover from previous embeded ART implementations and is no longer necessary.</internal_summary>
        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ((ImGearARTSelection)(ellipse)).SelectionType;
            }
        }
        /// <summary>
        //The selection data of the mark.
        /// </summary>
        /// <internal_summary>This property is a carryover from previous embeded ART implementations and is no longer necessary.</internal_summary>
        internal override object SelectionData
        {
            get
            {
                return ((ImGearARTSelection)(ellipse)).SelectionData;
            }
        }
        /// <summary>
        /// The X coordinate of the mark, in mark coordinates.
        /// </summary>
        public int X
        {
            get { return ellipse.X; }
            set { ellipse.X = value; }
        }
        /// <summary>
        /// The Y coordinate of the mark, in mark coordinates.
        /// </summary>
        public int Y
        {
            get { return ellipse.Y; }
            set { ellipse.Y = value; }
        }
        /// <summary>
        /// The width of the mark, in mark coordinates.
        /// </summary>
        public int Width
        {
            get { return ellipse.Width; }
            set { ellipse.Width = value; }
        }
        /// <summary>
        /// The Height of the mark, in mark coordinates.
        /// </summary>
        public int Height
        {
            get { return ellipse.Height; }
            set { ellipse.Height = value; }
        }
        /// <summary>
        ///Gets or sets an indication whether this hollow ellipse mark is visible. True if the mark is visible; otherwise, FALSE
        /// </summary>
        public override bool Visible
        {
            get
            {
                return ellipse.Visible;
            }
            set
            {
                ellipse.Visible = value;
            }
        }
        /// <summary>
        /// The type of the hollow ellipse mark.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get { return ImGearARTMarkType.HOLLOW_ELLIPSE; }
        }

        /// <summary>
        /// An ImGearRectangle specifying the area occupied by this mark, measured in mark coordinates.
        /// </summary>
        public override ImageGear.Core.ImGearRectangle Bounds
        {
            get { return ellipse.Bounds; }
        }

        /// <summary>
        /// Indicates the RGB values to use to construct this hollow ellipse's border. A value of null is invalid and will cause an exception when trying to render this mark.
        /// </summary>
        public IImGearRGBQuad BorderColor
        {
            // Border getters return a new wrapper each time, but it shares the ellipse's XML line,
            // so setting its color changes the mark.
            get
            {
                return ellipse.Border.Color;
            }
            set
            {
                ellipse.Border.Color = value;
            }
        }
        /// <summary>
        /// The border width, in mark coordinates. A value of 0 indicates that the border should be 1 pixel wide.
        /// </summary>
        public int BorderWidth
        {
            get
            {
                return ellipse.Border.Width;
            }
            set
            {
                ellipse.Border.Width = value;
            }
        }
        /// <summary>
        /// Specifies that this mark has been highlighted.
        /// </summary>
        public bool Highlight
        {
            get
            {
                // Any opacity below 255 reads as highlighted, not only 127.
                return ellipse.Opacity < 255;
            }
            set
            {
                ellipse.Opacity = value ? 127 : 255;
            }
        }


    }
}
