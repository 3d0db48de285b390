using ImageGear.ART.XML;
using ImageGear.Core;
using ImageGear.Display;
using System;
using System.Drawing;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// A rectangle
    /// </summary>
    public class ImGearARTRectangle : ImGearARTMark, IImGearARTRectangle
    {
        /// <summary>
        /// All mark state lives in this XML object; the internal XML constructor replaces it
        /// outright.
        /// </summary>
        private ImGearARTRectangleXML markXml = ArtXmlConverter.CreateRectangleXml();
        #region internals
        internal ImGearARTRectangle(ImGearARTRectangleXML xml) : base(ImGearARTMarkType.RECTANGLE)
        {
            this.markXml = xml;
        }

        /// <summary>
        /// Border color is written first and fill color overwrites it in the same slot, so a mark
        /// with both saves only the fill color.
        /// </summary>
        internal override void WriteRecord(MarkRecord record)
        {
            record.Bounds = ArtXmlConverter.RectangleFromXml(this.markXml.Bounds);

            if (this.Border != null)
            {
                record.color1 = new ImGearRGBQuad(this.Border.Color);
                record.borderWidth = this.Border.Width;
                record.dashArrayId = (int)this.Border.Style;
            }

            if (this.FillColor != null)
            {
                record.color1 = new ImGearRGBQuad(this.FillColor);
            }


            // Opacity is saved as a flag only; any value below 255 is recorded as translucent
            // without the amount.
            if (this.Opacity < 255)
            {
                record.enable_opacity = 1;
            }



        }
        /// <summary>
        /// The stored record type decides whether color1 becomes fill or border; other types keep
        /// only the bounds.
        /// </summary>
        internal ImGearARTRectangle(MarkRecord record) : base(ImGearARTMarkType.RECTANGLE)
        {
            this.markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle((IImGearRectangle)record.Bounds);

            switch ((ImGearARTMarkType)record.ADESKType)
            {
                case ImGearARTMarkType.FILLED_RECTANGLE:
                    this.FillColor = record.color1;
                    break;
                case ImGearARTMarkType.HOLLOW_RECTANGLE:
                    this.markXml.Border = ArtXmlConverter.LineXmlFromStyle(record.borderWidth, record.dashArrayId, record.color1);
                    break;
                case ImGearARTMarkType.HIGHLIGHTER:
                    this.FillColor = record.color1;
                    break;
                case ImGearARTMarkType.REDACTION:
                    this.FillColor = record.color1;
                    break;
            }


            if (record.enable_opacity != 0)
            {
                // A translucent flag reloads as 127, so exact opacity values do not survive a save
                // and load round trip.
                Opacity = 127;
            }

        }
        /// <summary>
        /// Creates a rectangle mark with a solid fill color.
        /// </summary>
        /// <param name="rect">An ImGearRectangle specifying the area occupied by this mark.</param>
        /// <param name="fillColor">The RGB values of the fill color.</param>
        public ImGearARTRectangle(IImGearRectangle rect, IImGearRGBQuad fillColor) : base(ImGearARTMarkType.RECTANGLE)
        {
            this.markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.markXml.FillColor = ArtXmlConverter.RgbXmlFromQuad(fillColor);
        }
        /// <summary>
        /// Creates a rectangle mark with the border attributes specified by the borderColor, borderStyle, and borderWidth parameters.
        /// </summary>
        /// <param name="rect">An ImGearRectangle specifying the area occupied by this mark.</param>
        /// <param name="borderColor">The RGB values of the border color.</param>
        /// <param name="borderStyle">The method used to draw the border.</param>
        /// <param name="borderWidth">The width of the border in ImGear-MarK coordinates.</param>
        public ImGearARTRectangle(IImGearRectangle rect, IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth) : base(ImGearARTMarkType.RECTANGLE)
        {
            this.markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.markXml.Border = ArtXmlConverter.LineXmlFromStyle(borderWidth, (int)borderStyle, borderColor);
        }
        /// <summary>
        /// Creates a rectangle mark with the border attributes specified by the borderColor, borderStyle, and borderWidth parameters, along with a fillColor and opacity.
        /// </summary>
        /// <param name="rect">An ImGearRectangle specifying the area occupied by this mark.</param>
        /// <param name="fillColor">The RGB values of the fill color.</param>
        /// <param name="borderColor">The RGB values of the border color.</param>
        /// <param name="borderStyle">The method used to draw the border.</param>
        /// <param name="borderWidth">The width of the border in ImGear-MarK coordinates.</param>
        /// <param name="opacity">0 is completely transparent, 255 is opaque.</param>
        public ImGearARTRectangle(IImGearRectangle rect, IImGearRGBQuad fillColor, IImGearRGBQuad borderColor, ImGearARTPenStyle borderStyle, int borderWidth, int opacity) : base(ImGearARTMarkType.RECTANGLE)
        {
            this.markXml.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            this.markXml.FillColor = ArtXmlConverter.RgbXmlFromQuad(fillColor);
            this.markXml.Border = ArtXmlConverter.LineXmlFromStyle(borderWidth, (int)borderStyle, borderColor);
            this.markXml.Opacity = opacity;
        }
        #endregion

        #region internals
        internal ImGearARTRectangleXML GetXml()
        {
            return this.markXml;
        }

        internal override object GetState()
        {
            return this.GetXml();
        }

        #endregion
        #region internalMethods
        /// <summary>
        /// Fill is painted before the border so the outline stays visible on top of it.
        /// </summary>
        internal override void DrawMark(DrawContext context, Graphics graphics)
        {
            ImGearRectangle markRect = new ImGearRectangle(Bounds);
            Rectangle rect = context.Converter.ConvertMarkToDrawableRect(markRect);
        
            if (this.FillColor != null)
            {
                //First draw the rectangle filled in
                Color color = context.GetDrawColor(markXml.Opacity, (int)this.FillColor.Red, (int)this.FillColor.Green, (int)this.FillColor.Blue);
                SolidBrush brush = new SolidBrush(color);
                graphics.FillRectangle(brush, rect);
            }

            //if there is a border (as indicated by border parameter not being NULL)
            //with properties specifed by the border, draw a rectangle with the borders properties
            if (this.Border != null && this.Border.Color != null)
            {
                // Border width is scaled to display units, so it grows and shrinks with zoom.
                float borderWidth = context.Converter.ConvertMarkToDrawableValue(Border.Width);
                Color color = context.GetDrawColor(markXml.Opacity, (int)this.Border.Color.Red, (int)this.Border.Color.Green, (int)this.Border.Color.Blue);
                Pen pen = new Pen(color, borderWidth);
                ImGearARTBorder.ApplyPenStyle(pen, Border.Style);
                graphics.DrawRectangle(pen, rect);
            }
        }

        internal override void PaintSelectionLayer(IMarkRenderer renderer, MarkBase markBase, CoordinateMapper mapper)
        {
            if (renderer != null)
            {
                renderer.Draw(this, markBase, mapper);
            }
        }

        internal override void ApplyMarkType(ImGearARTMarkType type)
        {
            markXml.Mark.Type = (int)type;
        }
        #endregion
        /// <summary>
        /// Moves the mark the specified horizontal and vertical distances, relative to its current position.
        /// </summary>
        /// <param name="offsetX">Specifies the mark's horizontal movement, in mark coordinates.</param>
        /// <param name="offsetY">Specifies the mark's vertical movement, in mark coordinates.</param>
        public override void Move(int offsetX, int offsetY)
        {
            this.X += offsetX;
            this.Y += offsetY;
        }
        internal override void BeginUpdate()
        {
            if (markXml != null && markXml.Mark != null)
            {
                markXml.Mark.UserData = this.UserDataToString();
            }
        }
        internal override void EndUpdate()
        {
            this.userDataValue = null;
            if (markXml != null && markXml.Mark != null && markXml.Mark.UserData != null && markXml.Mark.UserData.Length > 0)
            {
                this.StringToUserData(markXml.Mark.UserData);
            }
        }

        /// <summary>
        /// The X coordinate of the mark, in mark coordinates.
        /// </summary>
        public int X
        {
            get
            {
                return this.markXml.Bounds.X;
            }
            set
            {
                this.markXml.Bounds.X = value;
            }
        }
        /// <summary>
        /// The Y coordinate of the mark, in mark coordinates.
        /// </summary>
        public int Y
        {
            get
            {
                return this.markXml.Bounds.Y;
            }
            set
            {
                this.markXml.Bounds.Y = value;
            }
        }
        /// <summary>
        /// The width of the mark, in mark coordinates.
        /// </summary>
        public int Width
        {
            get
            {
                return this.markXml.Bounds.Width;
            }
            set
            {
                this.markXml.Bounds.Width = value;
            }
        }
        /// <summary>
        /// The Height of the mark, in mark coordinates.
        /// </summary>
        public int Height
        {
            get
            {
                return this.markXml.Bounds.Height;
            }
            set
            {
                this.markXml.Bounds.Height = value;
            }
        }
        /// <summary>
        ///Gets or sets an indication whether this rectangle mark is visible. True if the mark is visible; otherwise, FALSE
        /// </summary>
        public override bool Visible
        {
            get
            {
                return this.markXml.Mark.Visible;
            }
            set
            {
                this.markXml.Mark.Visible = value;
            }
        }
        /// <summary>
        /// The type of the rectangle mark.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                return (ImGearARTMarkType)this.markXml.Mark.Type;
            }
        }

        /// <summary>
        /// An ImGearRectangle specifying the area occupied by this mark, measured in mark coordinates.
        /// </summary>
        public override ImageGear.Core.ImGearRectangle Bounds
        {
            get
            {
                return new ImGearRectangle(X, Y, Width, Height);
            }
        }
        /// <summary>
        /// The selection type of the mark.
        /// </summary>
        /// <internal_summary>This property is a carryover from previous embeded ART implementations and is no longer necessary.</internal_summary>
        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
                return ImGearARTSelectionType.RECTANGLE;
            }
        }
        /// <summary>
        /// The selection data of the mark.
        /// </summary>
        /// <internal_summary>This property is a carryover from previous embeded ART implementations and is no longer necessary.</internal_summary>
        internal override object SelectionData
        {
            get
            {
                return Bounds;
            }
        }

        /// <summary>
        /// Indicates the RGB values to use to fill this object's area. A value of null and is treated as transparent.
        /// </summary>
        public IImGearRGBQuad FillColor
        {
            get
            {
                return ArtXmlConverter.RgbFromXml(this.markXml.FillColor);
            }
            set
            {
                this.markXml.FillColor = ArtXmlConverter.RgbXmlFromQuad(value);
            }
        }
        /// <summary>
        /// An ImGearARTBorder object that indicates the width, color, and style of the mark's border. A value of null and is treated as transparent.
        /// </summary>
        public ImGearARTBorder Border
        {
            get
            {
                return ArtXmlConverter.BorderFromXml(this.markXml.Border);
            }
            set
            {
                if (value != null)
                {
                    this.markXml.Border = value.xmlLine;
                }
                else
                {
                    this.markXml.Border = null;
                }
            }
        }
        /// <summary>
        /// The opacity of the mark when rendered. 0 is completely transparent; 255 is completely opaque.
        /// </summary>
        public int Opacity
        {
            get
            {
                return this.markXml.Opacity;
            }
            set
            {
                this.markXml.Opacity = value;
            }
        }
    }
}
