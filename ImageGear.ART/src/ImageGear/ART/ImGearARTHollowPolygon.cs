using ImageGear.Core;
using System;
using System.Drawing;
using System.Linq;
using ArtRendering;
namespace ImageGear.ART
{
    /// <summary>
    /// A hollow polygon
    /// </summary>
    public class ImGearARTHollowPolygon : ImGearARTMark
    {
        /// <summary>
        /// All state and drawing are delegated to this polygon; this class fixes the type and
        /// exposes a border-only view.
        /// </summary>
        internal ImGearARTPolygon polygon;
        #region internals
        internal ImGearARTHollowPolygon(MarkRecord record)
        {
            polygon = new ImGearARTPolygon(record);
        }

        internal override void WriteRecord(MarkRecord record)
        {
            polygon.WriteRecord(record);
        }

        #endregion

        /// <summary>
        /// Creates a hollow polygon mark with the specified border information.
        /// </summary>
        /// <param name="points">An array of ImGearPoint objects that describe the vertices of the mark.</param>
        /// <param name="borderColor">An IImGearRGBQuad that specifies the border color.</param>
        public ImGearARTHollowPolygon(ImGearPoint[] points, IImGearRGBQuad borderColor)
        {
            // The short form uses a solid 1 unit border at the polygon's default opacity.
            polygon = new ImGearARTPolygon(points, borderColor, ImGearARTPenStyle.SOLID, 1);
        }

        /// <summary>
        /// Creates a hollow polygon mark with the specified border information.
        /// </summary>
        /// <param name="points">An array of ImGearPoint objects that describe the vertices of the mark.</param>
        /// <param name="borderColor">The RGB values of the border color.</param>
        /// <param name="borderWidth">The width of the border in ImGear-MarK coordinates.</param>
        /// <param name="isHighlighted">Indicates if the mark is highlighted.</param>
        public ImGearARTHollowPolygon(ImGearPoint[] points, ImGearRGBQuad borderColor, int borderWidth, bool isHighlighted)
        {
            polygon = new ImGearARTPolygon(points, borderColor, ImGearARTPenStyle.SOLID, borderWidth);
            // Highlight is stored only as opacity: 127 when highlighted, 255 otherwise.
            polygon.Opacity = isHighlighted ? 127 : 255;
        }
        internal override object GetState()
        {
            return this.polygon.GetState();
        }

        internal override void DrawMark(DrawContext context, System.Drawing.Graphics graphics)
        {
            polygon.DrawMark(context, graphics);
        }
        /// <summary>
        /// The type is fixed to HOLLOW_POLYGON by the Type property, so a requested change is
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
            polygon.Move(offsetX, offsetY);
        }

        internal override void BeginUpdate()
        {
            polygon.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            polygon.EndUpdate();
        }

        /// <summary>
        //The selection type of the mark.
        /// </summary>
        /// <internal_summary>This property is a carryover from previous embeded ART implementations and is no longer necessary.</internal_summary>
        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ((ImGearARTSelection)(polygon)).SelectionType;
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
                return polygon.SelectionData;
            }
        }


        /// <summary>
        ///Gets or sets an indication whether this hollow polygon mark is visible. True if the mark is visible; otherwise, FALSE
        /// </summary>
        public override bool Visible
        {
            get
            {
                return polygon.Visible;
            }
            set
            {
                polygon.Visible = value;
            }
        }

        /// <summary>
        /// The type of the hollow polygon mark.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get { return ImGearARTMarkType.HOLLOW_POLYGON; }
        }

        /// <summary>
        /// An ImGearRectangle specifying the area occupied by this mark, measured in mark coordinates.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            get { return polygon.Bounds; }
        }

        /// <summary>
        /// Returns the ImGearPoint object specified by index.
        /// </summary>
        /// <param name="index">The index of the entry.</param>
        /// <returns>Returns an ImGearPoint object.</returns>
        public ImGearPoint GetPoint(int index)
        {
            return polygon.GetPoint(index);
        }
        /// <summary>
        /// Sets the ImGearPoint at the index specified by the index parameter to the point specified by the point parameter.
        /// </summary>
        /// <param name="index">The index of the entry to set.</param>
        /// <param name="point">An ImGearPoint that specifies the point to set at the specified index.</param>
        public void SetPoint(int index, ImGearPoint point)
        {
            polygon.SetPoint(index, point);
        }


        /// <summary>
        /// An array containing the vertices of the polygon.
        /// </summary>
        public ImGearPoint[] Points
        {
            get
            {
                // Returns whatever the inner polygon returns; whether edits to the array reach the
                // mark depends on that class, so use SetPoint to change vertices.
                return polygon.Points;
            }
        }
        /// <summary>
        /// The number of vertices on the polygon.
        /// </summary>
        public int NumberOfPoints
        {
            get { return polygon.NumberOfPoints; }
            set { polygon.NumberOfPoints = value; }
        }



        /// <summary>
        /// Indicates the RGB values to use to construct this hollow polygon's border. A value of null is invalid and will cause an exception when trying to render this mark.
        /// </summary>
        public IImGearRGBQuad BorderColor
        {
            get
            {
                // Border getters return a wrapper sharing the polygon's XML line, so setting its
                // color changes the mark.
                return polygon.Border.Color;
            }
            set
            {
                polygon.Border.Color = value;
            }
        }
        /// <summary>
        /// The border width, in mark coordinates. A value of 0 indicates that the border should be 1 pixel wide.
        /// </summary>
        public int BorderWidth
        {
            get
            {
                return polygon.Border.Width;
            }
            set
            {
                polygon.Border.Width = value;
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
                return polygon.Opacity < 255;
            }
            set
            {
                polygon.Opacity = value ? 127 : 255;
            }
        }


    }
}
