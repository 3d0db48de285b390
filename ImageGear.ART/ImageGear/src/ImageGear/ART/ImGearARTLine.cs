using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Collections.Generic;
using System.Collections.ObjectModel;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;
using ImageGear.ART.XML;

using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Specifies an ImageGear for .NET ART line/arrow mark.
    /// </summary>
    public class ImGearARTLine : ImGearARTMark, IImGearARTLine
    {
        // Instance of an XML line mark
        private ImGearARTLineXML m_lineMark = XmlConverter.CreateLineXml();

        internal ImGearARTLine(ImGearARTLineXML markXML)
            : base(ImGearARTMarkType.LINE)
        {
            m_lineMark = markXML;
        }

        internal ImGearARTLine(MarkRecord markV4)
            : base(ImGearARTMarkType.LINE)
        {
            // Legacy records store the points relative to their bounds. The bounds are set first
            // so the later offsets by Bounds.Left/Top turn the points back into absolute
            // coordinates.
            m_lineMark.Bounds = XmlConverter.ToXmlRectangle(markV4.Bounds);
            Color=HeadFillColor=markV4.Color;
            StartPoint = new ImGearPoint(m_lineMark.Bounds.X, m_lineMark.Bounds.Y);
            // Until a shape entry supplies the points, the line is collapsed to the bounds'
            // top-left corner.
            EndPoint = StartPoint;
            Width = markV4.Width;
            Style = (ImGearARTPenStyle)markV4.Style;
            // In legacy mode the highlight flag becomes highlighter mode. Otherwise it becomes a
            // fixed reduced opacity.
            if (IsLegacyAppearanceModeEnabled)
            {
                CapStyle = ImGearARTCapStyle.Round;
                IsHighlighter = (markV4.Highlight != 0);
            }
            else
            {
                if (markV4.Highlight != 0)
                {
                    Opacity = MarkRecord.HighlightOpacity;
                }
            }

            foreach (ShapeEntry objectV4 in markV4.Objects)
            {
                // An arrow entry carries a single head, which is stored as the start head.
                if (objectV4.Shape is ArrowSegment)
                {
                    ArrowSegment arrow = (ArrowSegment)objectV4.Shape;
                    ImGearPoint pointV4 = arrow.Polyline.Points[0];
                    // Bounds is read from the StartPoint and EndPoint already set, not from the
                    // record's bounds.
                    pointV4.Offset(this.Bounds.Left, this.Bounds.Top);
                    StartPoint = pointV4;
                    pointV4 = arrow.Polyline.Points[1];
                    pointV4.Offset(this.Bounds.Left, this.Bounds.Top);
                    EndPoint = pointV4;
                    StartHeadType = (ImGearARTLineHeadType)arrow.HeadType;
                    StartHeadAngle = arrow.HeadAngle;
                    StartHeadLength = arrow.HeadLength;
                }
                else if (objectV4.Shape is PointArray)
                {
                    PointArray polyline = (PointArray)objectV4.Shape;
                    ImGearPoint pointV4 = polyline.Points[0];
                    pointV4.Offset(this.Bounds.Left, this.Bounds.Top);
                    StartPoint = pointV4;
                    pointV4 = polyline.Points[1];
                    pointV4.Offset(this.Bounds.Left, this.Bounds.Top);
                    EndPoint = pointV4;
                }
            }
        }

        /// <summary>
        /// Creates and initializes an instance of the ImGearARTLine class.
        /// </summary>
        /// <param name="startPoint">
        /// Starting coordinates of a line.
        /// </param>
        /// <param name="endPoint">
        /// Ending coordinates of a line. Cannot be a negative value.
        /// </param>
        /// <param name="color">
        /// Color of a line.
        /// </param>
        /// <remarks>
        /// <para>See <b>ImGearARTLine</b> members for default mark parameters.</para>
        /// </remarks>
        public ImGearARTLine(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color)
            : base(ImGearARTMarkType.LINE)
        {
            this.m_lineMark.Bounds = XmlConverter.ToXmlRectangle(startPoint, endPoint);
            this.StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
            this.EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
            this.Color = this.HeadFillColor = color;
            if (IsLegacyAppearanceModeEnabled)
            {
                this.CapStyle = ImGearARTCapStyle.Round;
            }
        }


        /// <summary>
        /// Creates and initializes an instance of the ImGearARTLine class with additional
        /// parameters.
        /// </summary>
        /// <param name="startPoint">
        /// Starting coordinates of a line.
        /// </param>
        /// <param name="endPoint">
        /// Ending coordinates of a line. Cannot be a negative value.
        /// </param>
        /// <param name="color">
        /// Color of a line.
        /// </param>
        /// <param name="style">
        /// Style of a line.
        /// </param>
        /// <param name="width">
        /// Thickness of a line.
        /// </param>
        /// <param name="opacity">
        /// Opacity of a mark.
        /// </param>
        /// <remarks>
        /// <para>See <b>ImGearARTLine</b> members for default values of mark parameters 
        /// that are not set by this constructor.</para>
        /// </remarks>
        public ImGearARTLine(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color, ImGearARTPenStyle style, int width, int opacity)
            : base(ImGearARTMarkType.LINE)
        {
            this.m_lineMark.Bounds = XmlConverter.ToXmlRectangle(startPoint, endPoint);
            this.StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
            this.EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
            this.Color = this.HeadFillColor = color;
            this.Width = width;
            this.Style = style;
            this.Opacity = opacity;
            if (IsLegacyAppearanceModeEnabled)
            {
                this.CapStyle = ImGearARTCapStyle.Round;
            }
        }


        /// <summary>
        /// Creates and initializes an instance of the ImGearARTLine class with all
        /// parameters.
        /// </summary>
        /// <param name="startPoint">
        /// Starting coordinates of a line.
        /// </param>
        /// <param name="endPoint">
        /// Ending coordinates of a line. Cannot be a negative value.
        /// </param>
        /// <param name="color">
        /// Color of a line.
        /// </param>
        /// <param name="style">
        /// Style of a line.
        /// </param>
        /// <param name="width">
        /// Thickness of a line.
        /// </param>
        /// <param name="opacity">
        /// Opacity of a mark.
        /// </param>
        /// <param name="headFillColor">
        /// Color to fill the line head.
        /// </param>
        /// <param name="startHeadType">
        /// Type of the starting head.
        /// </param>
        /// <param name="startHeadAngle">
        /// Angle of the starting head in degrees. Value can be between 15 and 90 (inclusive).
        /// </param>
        /// <param name="startHeadLength">
        /// Length of the starting head in pixels. Cannot be a negative value.
        /// </param>
        /// <param name="endHeadType">
        /// Type of the end head. 
        /// </param>
        /// <param name="endHeadAngle">
        /// Angle of the end head in degrees. Value can be between 15 and 90 (inclusive).
        /// </param>
        /// <param name="endHeadLength">
        /// Length of the end head in pixels. Cannot be negative.
        /// </param>
        public ImGearARTLine(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color, ImGearARTPenStyle style, int width, int opacity, IImGearRGBQuad headFillColor, ImGearARTLineHeadType startHeadType, int startHeadAngle, int startHeadLength, ImGearARTLineHeadType endHeadType, int endHeadAngle, int endHeadLength)
            : base(ImGearARTMarkType.LINE)
        {
            m_lineMark.Bounds = XmlConverter.ToXmlRectangle(startPoint, endPoint);
            this.StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
            this.EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
            this.Color = color;
            this.Style = style;
            this.Width = width;
            this.Opacity = opacity;
            this.HeadFillColor = headFillColor;
            this.StartHeadType = startHeadType;
            this.StartHeadAngle = startHeadAngle;
            this.StartHeadLength = startHeadLength;
            this.EndHeadType = endHeadType;
            this.EndHeadAngle = endHeadAngle;
            this.EndHeadLength = endHeadLength;
            if (IsLegacyAppearanceModeEnabled)
            {
                this.CapStyle = ImGearARTCapStyle.Round;
            }
        }


        #region ImGearARTMark overridable methods and properties

        /// <summary>
        /// Gets or sets a mark's visibility.
        /// </summary>
        /// <remarks>
        /// Setting this property to <b>false</b> causes the mark to be visually
        /// hidden from the ART view. However, a hidden mark still appears
        /// as usual in the MarkList and the MarkSelectorView.
        /// </remarks>
        public override bool Visible
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.Mark.Visible;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.Mark.Visible != value)
                {
                    m_lineMark.Mark.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Gets the type of the ART mark.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (ImGearARTMarkType)m_lineMark.Mark.Type;
            }
        }

        /// <summary>
        /// Gets the bounding rectangle of the line mark.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                // Bounds is always derived from the two points. It ignores heads and pen width and
                // does not use the stored XML bounds.
                return new ImGearRectangle(StartPoint, EndPoint);
            }
        }

        /// <summary>
        /// Retrieves properties which determine how the mark is selected and resized.
        /// </summary>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ImGearARTSelectionType.PointList;
            }
        }

        /// <summary>
        /// Retrieves a list of selection points on the mark if the selection path is specified.
        /// </summary>
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                List<ImGearPoint> selectionPoints=new List<ImGearPoint>();
                selectionPoints.Add(StartPoint);
                selectionPoints.Add(EndPoint);
                return new ReadOnlyCollection<ImGearPoint>(selectionPoints);
            }
        }
        
        #endregion

        #region Line properties

        /// <summary>
        /// Gets or sets whether a line has a highlighter pen appearance.
        /// </summary>
        /// <remarks>
        /// 	<para>Once this property is set to <b>true</b> the rest of the line mark 
        /// appearance properties are changed according to the annotation
        /// highlighter style conventions.
        /// Revert to <b>false</b>to re-enable normal appearance. </para>
        /// </remarks>
        public bool IsHighlighter
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.IsHighlighter;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.IsHighlighter != value)
                {
                    m_lineMark.IsHighlighter = value;
                    OnPropertyChanged("IsHighlighter");
                }
            }
        }

        /// <summary>
        /// Gets or sets the starting point of the mark.
        /// </summary>
        public ImGearPoint StartPoint
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                // The XML mark stores the start point at index 0 and the end point at index 1.
                // Both must exist before these accessors are used.
                return XmlConverter.FromXmlPoint(m_lineMark.Points[0]);
            }
            set
            {
                // Moving an endpoint needs Resize rights, not Edit.
                CheckAccess(ImGearARTAccessRights.Resize);
                ImGearARTXMLpoint point = XmlConverter.ToXmlPoint(value);
                if ((ImGearARTXMLpoint)m_lineMark.Points[0] != point)
                {
                    m_lineMark.Points[0] = point;
                    OnPropertyChanged("StartPoint");
                }
            }
        }

        /// <summary>
        /// Gets or sets the ending point of the mark.
        /// </summary>
        public ImGearPoint EndPoint
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlPoint(m_lineMark.Points[1]);
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);
                ImGearARTXMLpoint point = XmlConverter.ToXmlPoint(value);
                if ((ImGearARTXMLpoint)m_lineMark.Points[1] != point)
                {
                    m_lineMark.Points[1] = point;
                    OnPropertyChanged("EndPoint");
                }
            }
        }

        /// <summary>
        /// Gets or sets the color of the line.
        /// </summary>
        public IImGearRGBQuad Color
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(m_lineMark.Line.Color);
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb lineColor = XmlConverter.ToXmlColor(value);
                if ((ImGearARTXMLrgb)m_lineMark.Line.Color != lineColor)
                {
                    m_lineMark.Line.Color = lineColor;
                    OnPropertyChanged("LineColor");
                }
            }
        }

        /// <summary>
        /// Gets or sets the line thickness. The thickness measured in logical
        /// pixels which are pixels on the original non-zoomed image. Cannot
        /// be a negative value.
        /// </summary>
        public int Width
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.Line.Width;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.Line.Width != value)
                {
                    m_lineMark.Line.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Gets or sets the style of the line.
        /// </summary>
        public ImGearARTPenStyle Style
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (ImGearARTPenStyle)m_lineMark.Line.Style;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.Line.Style != (int)value)
                {
                    m_lineMark.Line.Style = (int)value;
                    OnPropertyChanged("Style");
                }
            }
        }

        /// <summary>
        /// Gets or sets the color of the line's head.
        /// </summary>
        public IImGearRGBQuad HeadFillColor
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(m_lineMark.FillColor);
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb headFillColor = XmlConverter.ToXmlColor(value);
                if ((ImGearARTXMLrgb)m_lineMark.FillColor != headFillColor)
                {
                    m_lineMark.FillColor = headFillColor;
                    OnPropertyChanged("HeadFillColor");
                }
            }
        }

        /// <summary>
        /// Gets or sets the overall opacity of the mark.
        /// </summary>
        /// <remarks>
        /// <para>This is not a "rubber stamp" kind of opacity but rather a realistic 
        /// opacity simulation where each and pixel of the overlaying object which is covered by 
        /// a background object is blended with the background object's pixel.</para>
        /// <para>Value should be between 0 and 255.</para>
        /// </remarks>
        public int Opacity
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.Opacity;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.Opacity != value)
                {
                    m_lineMark.Opacity = value;
                    OnPropertyChanged("Opacity");
                }
            }
        }

        /// <summary>
        /// Gets or sets the type of the line's start head.
        /// </summary>
        public ImGearARTLineHeadType StartHeadType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (ImGearARTLineHeadType)m_lineMark.StartHead.Type;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.StartHead.Type != (byte)value)
                {
                    m_lineMark.StartHead.Type = (byte)value;
                    OnPropertyChanged("StartHeadType");
                }
            }
        }

        /// <summary>
        /// Gets or sets the angle of the line's start head. The angle is
        /// measured in degrees from the line start. It can be between 15 (shallow head) and 
        /// 90 (perpendicular head) degrees.
        /// </summary>
        public int StartHeadAngle
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.StartHead.Angle;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.StartHead.Angle != value)
                {
                    m_lineMark.StartHead.Angle = value;
                    OnPropertyChanged("StartHeadAngle");
                }
            }
        }

        /// <summary>
        /// Gets or sets the length of the line's start head.
        /// </summary>
        public int StartHeadLength
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.StartHead.Length;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.StartHead.Length != value)
                {
                    m_lineMark.StartHead.Length = value;
                    OnPropertyChanged("StartHeadLength");
                }
            }
        }

        /// <summary>
        /// Gets or sets the type of the line's end head.
        /// </summary>
        public ImGearARTLineHeadType EndHeadType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (ImGearARTLineHeadType)m_lineMark.EndHead.Type;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.EndHead.Type != (byte)value)
                {
                    m_lineMark.EndHead.Type = (byte)value;
                    OnPropertyChanged("EndHeadType");
                }
            }
        }

        /// <summary>
        /// Gets or sets the angle of the line's end head. The angle is measured in degrees
        /// from the line's end. It can be between 15 (shallow head) and 90 (perpendicular
        /// head) degrees.
        /// </summary>
        public int EndHeadAngle
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.EndHead.Angle;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.EndHead.Angle != value)
                {
                    m_lineMark.EndHead.Angle = value;
                    OnPropertyChanged("EndHeadAngle");
                }
            }
        }

        /// <summary>
        /// Gets or sets the length of the line's end head.
        /// </summary>
        public int EndHeadLength
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return m_lineMark.EndHead.Length;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (m_lineMark.EndHead.Length != value)
                {
                    m_lineMark.EndHead.Length = value;
                    OnPropertyChanged("EndHeadLength");
                }
            }
        }

        /// <summary>
        /// Gets or sets how the ends of the line are rendered.
        /// </summary>
        public ImGearARTCapStyle CapStyle
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return (ImGearARTCapStyle)m_lineMark.CapStyle;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                int v = (int)value;
                if (m_lineMark.CapStyle != v)
                {
                    m_lineMark.CapStyle = v;
                    OnPropertyChanged("CapStyle");
                }
            }
        } 
        #endregion

        #region Private/internal methods

        internal override void ImGearARTMarkV4_XMLSave(MarkRecord markV4)
        {
            // The record is saved with the stored XML bounds, while the point offsets below use
            // Bounds from the current points.
            markV4.Bounds = XmlConverter.ToXmlBounds(m_lineMark.Bounds);
            markV4.Color = new ImGearRGBQuad(Color);
            markV4.Width = Width;
            markV4.Style = (int)Style;
            if(!IsLegacyAppearanceModeEnabled)
            {
                // Outside legacy mode, any opacity below 255 is saved as the highlight flag.
                // Opacity 255 leaves Highlight untouched.
                if(Opacity < 255)
                {
                    markV4.Highlight = 1;
                }
            }
            else
            {
                markV4.Highlight = (IsHighlighter ? 1 : 0);
            }


            switch(Type)
            {
                case ImGearARTMarkType.ARROW:
                    ArrowSegment arrow = new ArrowSegment();
                    arrow.Polyline.Points[0] = StartPoint;
                    arrow.Polyline.Points[1] = EndPoint;
                    // Points are stored relative to the mark's top-left, which reverses the offset
                    // applied on load.
                    arrow.Polyline.Points[0].Offset(-Bounds.Left, -Bounds.Top);
                    arrow.Polyline.Points[1].Offset(-Bounds.Left, -Bounds.Top);
                    arrow.HeadType = (int)StartHeadType;
                    arrow.HeadAngle = StartHeadAngle;
                    arrow.HeadLength = StartHeadLength;
                    markV4.AddObject("Object",arrow);
                    break;
                case ImGearARTMarkType.LINE:
                    PointArray polyline = new PointArray(2);
                    polyline.Points[0] = StartPoint;
                    polyline.Points[1] = EndPoint;
                    polyline.Points[0].Offset(-Bounds.Left, -Bounds.Top);
                    polyline.Points[1].Offset(-Bounds.Left, -Bounds.Top);
                    markV4.AddObject("Object",polyline);
                    break;
            }
        }

        internal ImGearARTLineXML GetXml()
        {
            return m_lineMark;
        }

        internal override object GetStorageObject()
        {
            return GetXml();
        }

        internal override void Render(RenderContext renderOptions, Graphics gOrig)
        {
            //in this background mode the line is drawn straight onto the target
            if(renderOptions.BackgroundMode == RenderContext.DisplayBackgroundModes.Absolute2)
            {
                Display_Internal_RenderOnGraphics(renderOptions,gOrig,new Point(0,0));
                return;
            }

            Rectangle roundingBounds = Display_Internal_GetRenderRectangle(renderOptions);
            Point cachedLinePoint = new Point(roundingBounds.Left, roundingBounds.Top);
            // Clipping to the page applies only when a page is being rendered. After intersecting,
            // the bitmap origin moves to the clipped corner, so drawing offsets stay aligned with
            // the smaller bitmap.
            if (renderOptions.PageIndex != -1)
            {
                if (renderOptions.PageClip != null)
                {
                    Rectangle pageClipping = new Rectangle(renderOptions.PageClip.Left, renderOptions.PageClip.Top, renderOptions.PageClip.Width, renderOptions.PageClip.Height);
                    // Lines entirely outside the page clip are skipped before any bitmap is
                    // created.
                    if (!roundingBounds.IntersectsWith(pageClipping))
                    {
                        return;
                    }
                    roundingBounds.Intersect(pageClipping);
                    cachedLinePoint = new Point(roundingBounds.Left, roundingBounds.Top);
                }
            }

            // The line is drawn into a bitmap the size of the render rectangle, then blended onto
            // the target with the opacity colour matrix.
            using (Bitmap bImageTemp = new Bitmap(roundingBounds.Width, roundingBounds.Height))
            {
                using (Graphics gImageTemp = Graphics.FromImage(bImageTemp))
                {
                    // apply image opacity
                    ColorMatrix opacityColorMatrix = new ColorMatrix();
                    // In highlighter mode the alpha is kept at full, because the mask blit
                    // composes the stroke with the display background instead.
                    if (IsHighlighter)
                    {
                        opacityColorMatrix.Matrix33 = 1f;
                    }
                    else
                    {
                        // Opacity 0..255 is mapped onto the alpha scale 0..1, so 128 gives about
                        // 0.5.
                        opacityColorMatrix.Matrix33 = (float)Opacity / (float)255.0;
                    }

                    ImageAttributes imgAttr = new ImageAttributes();
                    imgAttr.SetColorMatrix(opacityColorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

                    // Points are shifted by cachedLinePoint so the mark's top-left corner lands at
                    // the bitmap origin.
                    Display_Internal_RenderOnGraphics(renderOptions, gImageTemp, cachedLinePoint);

                    //transpose the mark on top
                    if (IsHighlighter)
                    {
                        Bitmap bTemp = null;
                        using (GdiMaskBlitter transOps = new GdiMaskBlitter(renderOptions.DeviceContext, new System.Drawing.Rectangle(roundingBounds.Left, roundingBounds.Top, roundingBounds.Width, roundingBounds.Height), renderOptions.DisplayBackground))
                        {
                            bTemp = transOps.ComposeMasked(bImageTemp);
                        }

                        using (bTemp)
                        {
                            gOrig.DrawImage(bTemp, roundingBounds, 0, 0,
                                roundingBounds.Width, roundingBounds.Height, GraphicsUnit.Pixel, imgAttr);
                        }
                    }
                    else
                    {
                        gOrig.DrawImage(bImageTemp, roundingBounds, 0, 0,
                            roundingBounds.Width, roundingBounds.Height, GraphicsUnit.Pixel, imgAttr);
                    }
                }
            }

        }

        Rectangle Display_Internal_GetRenderRectangle(RenderContext renderOptions)
        {
            Point[] startPointsList = ComputeHeadPoints(renderOptions.Converter, StartPoint, EndPoint, StartHeadAngle, StartHeadLength, StartHeadType);
            // The end head is computed with the points swapped, so the head geometry always treats
            // its own tip as "start".
            Point[] endPointsList = ComputeHeadPoints(renderOptions.Converter, EndPoint, StartPoint, EndHeadAngle, EndHeadLength, EndHeadType);
            Point[] points = new Point[startPointsList.Length + endPointsList.Length];
            int k = 0;
            for (int j = 0; j < startPointsList.Length; j++)
                points[k++] = startPointsList[j];
            for (int j = 0; j < endPointsList.Length; j++)
                points[k++] = endPointsList[j];

            int x = points[0].X;
            int y = points[0].Y;
            int right = x;
            int bottom = y;
            for (int i = 1; i < points.Length; i++)
            {
                x = Math.Min(x, points[i].X);
                y = Math.Min(y, points[i].Y);
                right = Math.Max(right, points[i].X);
                bottom = Math.Max(bottom, points[i].Y);
            }

            // provide room for the wide arrow branches and the big arrow circle
            int scaledWidth = renderOptions.Converter.ScaleLength(Width);
            // The box is grown by three scaled pen widths on each side so wide head strokes and
            // the circle head are not clipped by the temporary bitmap. Example: a scaled width of
            // 4 grows each side by 12.
            x = x - 3 * scaledWidth;
            y = y - 3 * scaledWidth;
            right = right + 3 * scaledWidth;
            bottom = bottom + 3 * scaledWidth;

            // The +1 makes the rectangle include both extreme pixels.
            return new Rectangle(x, y, right - x + 1, bottom - y + 1);
        }

        static internal Point[] ComputeHeadPoints(ConverterBase ds, ImGearPoint start, ImGearPoint end, int angle, int height, ImGearARTLineHeadType headType)
        {
            double angleInRadians = angle * Math.PI / 180.0;
            ImGearPoint[] pts = new ImGearPoint[] { start, end };
            ImGearPoint[] arrow = ComputeOffsetPoints(pts, angleInRadians, 0, height);
            ImGearPoint[] arrow2;
            if (headType == ImGearARTLineHeadType.SLASH)
            {
                arrow2 = ComputeOffsetPoints(pts, (angle + 180) * Math.PI / 180.0, 0, height);
            }
            else if (headType == ImGearARTLineHeadType.CIRCLE || headType == ImGearARTLineHeadType.SQUARE
                || headType == ImGearARTLineHeadType.DIAMOND)
            {
                // For circle, square and diamond heads the bounds come from the box around the
                // head centre: half the scaled length for circle and square, length/√2 for
                // diamond. This matches the sizes DrawHead uses.
                int r = ds.ScaleLength(height);
                int ratio = r;
                Point ps = ds.ToDrawingPoint(start);

                if (headType == ImGearARTLineHeadType.DIAMOND)
                {
                    ratio = (int)Math.Round((double)r / Math.Sqrt(2.0));
                }
                else
                {
                    ratio = r/2;
                }

                Rectangle recTrivial = new Rectangle(ps.X-ratio,ps.Y-ratio, 2*ratio, 2*ratio);
                Point[] ret = new Point[4];
                ret[0] =new Point(recTrivial.X, recTrivial.Y);
                ret[1] = new Point(recTrivial.X,recTrivial.Bottom);
                ret[2] = new Point(recTrivial.Right,recTrivial.Bottom);
                ret[3] = new Point(recTrivial.Right, recTrivial.Top);
                return ret;
            }
            else
            {
                arrow2 = ComputeOffsetPoints(pts, -(angleInRadians), 0, height);
            }

            Point[] headPoints = new Point[3];
            headPoints[0] = ds.ToDrawingPoint(arrow[0]);
            headPoints[1] = ds.ToDrawingPoint(start);
            headPoints[2] = ds.ToDrawingPoint(arrow2[0]);
            return headPoints;
        }

        void Display_Internal_RenderOnGraphics(RenderContext renderOptions, Graphics gImageTemp, Point pointsOffset)
        {
            ImGearPoint startPoint = StartPoint;
            ImGearPoint endPoint = EndPoint;
            float penWidth = renderOptions.Converter.ScaleLength(Width);

            //create our line pen
            System.Drawing.Color renderColor = renderOptions.GetRenderColor(255, Color.Red, Color.Green, Color.Blue);
            Pen linePen = new Pen(renderColor, penWidth);

            ImGearARTBorder.ApplyDashStyle(linePen, Style);

            //get our cap style out
            switch (CapStyle)
            {
                case ImGearARTCapStyle.Flat:
                    linePen.StartCap = System.Drawing.Drawing2D.LineCap.Flat;
                    linePen.EndCap = System.Drawing.Drawing2D.LineCap.Flat;
                    linePen.LineJoin = System.Drawing.Drawing2D.LineJoin.Miter;
                    linePen.DashCap = System.Drawing.Drawing2D.DashCap.Flat;
                    break;
                case ImGearARTCapStyle.Round:
                    linePen.StartCap = System.Drawing.Drawing2D.LineCap.Round;
                    linePen.EndCap = System.Drawing.Drawing2D.LineCap.Round;
                    linePen.LineJoin = System.Drawing.Drawing2D.LineJoin.Round;
                    linePen.DashCap = System.Drawing.Drawing2D.DashCap.Round;
                    break;
            }

            //setup head color
            System.Drawing.Color headCol = System.Drawing.Color.Black;
            Brush headBrush = null;
            if (HeadFillColor != null)
            {
                headCol = renderOptions.GetRenderColor(255, HeadFillColor.Red, HeadFillColor.Green, HeadFillColor.Blue);
                headBrush = new SolidBrush(headCol);
            }
            // Heads are drawn before the line because DrawHead may move the line's endpoints back
            // for solid, open and pointer-solid heads.
            if (m_lineMark.StartHead != null)
            {
                DrawHead(ref startPoint, endPoint, StartHeadAngle,
                    StartHeadLength, StartHeadType, gImageTemp, linePen, renderColor, headBrush, renderOptions, pointsOffset);
            }
            if (m_lineMark.EndHead != null)
            {
                // startPoint may already have been shortened by the start head, and the end head's
                // direction is taken from that shortened point.
                DrawHead(ref endPoint, startPoint, EndHeadAngle,
                    EndHeadLength, EndHeadType, gImageTemp, linePen, renderColor, headBrush, renderOptions, pointsOffset);
            }

            
            //convert to scaled coordinates
            Point _startPoint = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);
            Point _endPoint = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, endPoint);
          
            gImageTemp.DrawLine(linePen, _startPoint.X, _startPoint.Y, _endPoint.X, _endPoint.Y);

        }

        static internal void DrawHead(ref ImGearPoint startPoint, ImGearPoint endPoint, int angle, int height, ImGearARTLineHeadType headType, Graphics gTemp, Pen usePen, System.Drawing.Color renderColor, Brush fillBrush, RenderContext renderOptions, Point pointsOffset)
        {
            double angleInRadians = angle * Math.PI / 180.0;
            ImGearPoint[] pts = new ImGearPoint[] { startPoint, endPoint };
            ImGearPoint[] btnArrow = ComputeOffsetPoints(pts, angleInRadians, 0, height);
            ImGearPoint[] btnArrow2 = ComputeOffsetPoints(pts, -(angleInRadians), 0, height);
            Point[] points = new Point[3];
            switch (headType)
            {
                case ImGearARTLineHeadType.POINTER:
                    points[0] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow[0]);
                    points[1] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);
                    points[2] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow2[0]);


                    gTemp.DrawLines(usePen, points);
                    break;
                case ImGearARTLineHeadType.SOLID:
                {
                    ImGearPoint[] btnSolid = ComputeOffsetPoints(pts, 0, 0, height);
                    points[0] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow[0]);
                    points[1] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);
                    points[2] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow2[0]);
                    // The line's start point is pulled back to the base of the solid head, so the
                    // shaft stops there instead of poking through the filled tip. This is why
                    // startPoint is passed by ref.
                    startPoint = btnSolid[0];

                    // fill inside color
                    if (fillBrush != null)
                    {
                        gTemp.FillPolygon(fillBrush, points);
                    }

                    // draw border color
                    if (usePen != null)
                    {
                        gTemp.DrawPolygon(usePen, points);
                    }

                    break;
                }
                case ImGearARTLineHeadType.OPEN:
                {
                    ImGearPoint[] btnOpen = ComputeOffsetPoints(pts, 0, 0, height);
                    points[0] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow[0]);
                    points[1] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow2[0]);
                    points[2] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);

                    // The line is shortened to the head's base only for angles below 90. At 90 the
                    // head is flat against the line and no pull-back is needed.
                    if (angle < 90)
                    {
                        startPoint = btnOpen[0];
                    }

                    if (usePen != null)
                    {
                        gTemp.DrawPolygon(usePen, points);
                    }

                    break;
                }
                case ImGearARTLineHeadType.POINTER_SOLID:
                {
                    // The pointer-solid head is a four-point polygon whose inner notch lies at
                    // half the head length, and the line is shortened only to that notch.
                    ImGearPoint[] btns = ComputeOffsetPoints(pts, 0, 0, height / 2);
                    points = new Point[4];
                    points[0] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow[0]);
                    points[1] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btns[0]);
                    points[2] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, btnArrow2[0]);
                    points[3] = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);

                    startPoint = btns[0];

                    // fill inside color
                    if (fillBrush != null)
                    {
                        gTemp.FillPolygon(fillBrush, points);
                    }

                    // draw border color
                    if (usePen != null)
                    {
                        gTemp.DrawPolygon(usePen, points);
                    }
                    break;
                }
                case ImGearARTLineHeadType.SLASH:
                {
                    // The slash works in drawing coordinates: the points are converted first and
                    // the scaled length is used, so the offsets are not scaled twice.
                    int scaledWidth = renderOptions.Converter.ScaleLength(height);
                    Point pt1 = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, pts[0]);
                    Point pt2 = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, pts[1]);
                    Point pt5 = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);

                    pts[0] = new ImGearPoint(pt1.X, pt1.Y);
                    pts[1] = new ImGearPoint(pt2.X, pt2.Y);

                    btnArrow = ComputeOffsetPoints(pts, angleInRadians, 0, scaledWidth);
                    btnArrow2 = ComputeOffsetPoints(pts, -(angleInRadians), 0, scaledWidth);

                    // The slash is rebuilt as a segment centred on the line end. The first
                    // endpoint becomes (3*pt5 - arrow)/2 and the second the midpoint of arrow and
                    // pt5, so both sit half the scaled length from pt5 on opposite sides. Example:
                    // pt5 (10,10) and arrow (20,10) give (5,10) and (15,10).
                    btnArrow2[0].X = ((3 * pt5.X - btnArrow[0].X) / 2);
                    btnArrow2[0].Y = ((3 * pt5.Y - btnArrow[0].Y) / 2);
                    btnArrow[0].X = ((btnArrow[0].X + pt5.X) / 2);
                    btnArrow[0].Y = ((btnArrow[0].Y + pt5.Y) / 2);


                    points = new Point[2];
                    points[0].X = btnArrow[0].X;
                    points[0].Y = btnArrow[0].Y;
                    points[1].X = btnArrow2[0].X;
                    points[1].Y = btnArrow2[0].Y;


                    gTemp.DrawLines(usePen, points);
                    break;
                }
                case ImGearARTLineHeadType.SQUARE:
                case ImGearARTLineHeadType.CIRCLE:
                {
                    int scaledWidth = renderOptions.Converter.ScaleLength(height);
                    Point pt1 = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);
                    Rectangle rect = new Rectangle();
                    rect.X = pt1.X - scaledWidth / 2;
                    rect.Y = pt1.Y - scaledWidth / 2;
                    rect.Width = scaledWidth;
                    rect.Height = scaledWidth;

                    if (headType == ImGearARTLineHeadType.CIRCLE)
                    {
                        gTemp.DrawEllipse(usePen, rect);
                    }
                    else if (headType == ImGearARTLineHeadType.SQUARE)
                    {
                        gTemp.DrawRectangle(usePen, rect);
                    }
                    break;
                }
                case ImGearARTLineHeadType.DIAMOND:
                {
                    Point pt1 = Display_Internal_ConvertPoint(renderOptions.Converter, pointsOffset, startPoint);
                    int ix = pt1.X;
                    int iy = pt1.Y;

                    int scaledWidth = renderOptions.Converter.ScaleLength(height);
                   
                    int ratio = (int)Math.Round((double)scaledWidth / Math.Sqrt(2.0));

                    Point[] points1 = new Point[4] { new Point(ix-ratio,iy),
                            new Point(ix,iy+ratio), new Point(ix+ratio,iy),
                            new Point(ix,iy-ratio) };

                    gTemp.DrawPolygon(usePen, points1);
                    break;
                }
                case ImGearARTLineHeadType.NONE:
                default:
                    break;
            }
        }

        /// <summary>
        /// Converts to drawing coordinates, then makes them relative to the temporary bitmap's
        /// origin.
        /// </summary>
        static Point Display_Internal_ConvertPoint(ConverterBase ds, Point cachedLinePoint, ImGearPoint point)
        {
            Point drawPoint = ds.ToDrawingPoint(point);
            drawPoint.X = drawPoint.X - cachedLinePoint.X;
            drawPoint.Y = drawPoint.Y - cachedLinePoint.Y;
            return drawPoint;
        }

        internal override void Accept(MarkVisitor renderCallback, ViewSettings callbackOptions, CoordinateMapper mapper)
        {
            if(renderCallback != null)
            {
                renderCallback.Visit(this, callbackOptions, mapper);
            }
        }


        /// <summary>
        /// Returns two points at distance endLength from ptsIn[ptIndex], lying along the direction
        /// start-to-end turned by angle radians, one on each side. Example: start (0,0), end
        /// (10,0), angle 0 and length 5 give (5,0) and (-5,0). Each offset is rounded by adding .5
        /// and truncating, so negative offsets truncate toward zero rather than round.
        /// </summary>
        static internal ImGearPoint[] ComputeOffsetPoints(ImGearPoint[] ptsIn,double angle, int ptIndex,int endLength)
        {
            ImGearPoint[] ptsOut = new ImGearPoint[2];
            
            double dx = ptsIn[1].X - ptsIn[0].X;
            double dy = ptsIn[1].Y - ptsIn[0].Y;

            int xc = ptsIn[ptIndex].X;
            int yc = ptsIn[ptIndex].Y;

            // If both points coincide there is no direction, so both results collapse onto the
            // anchor point instead of passing a zero vector to Atan2.
            if (dx == 0.0 && dy == 0.0)
            {
                ptsOut[1].X = ptsOut[0].X = xc;
                ptsOut[1].Y = ptsOut[0].Y = yc;
            }
            else
            {
                double startAngle = Math.Atan2(dy, dx);
                double drawAngle = startAngle + angle;
                double cos = Math.Cos(drawAngle);
                double sin = Math.Sin(drawAngle);

                ptsOut[0].X = xc+(int)(endLength*cos+.5);
                ptsOut[0].Y = yc+(int)(endLength*sin+.5);
                ptsOut[1].X = xc-(int)(endLength*cos+.5);
                ptsOut[1].Y = yc-(int)(endLength*sin+.5);
            }
            return ptsOut;
        }

        
        internal override void SetMarkType(ImGearARTMarkType markType)
        {
            m_lineMark.Mark.Type = (int)markType;
        }

        internal override ImGearARTMarkHitTest HitTestMark(ImGearDoublePoint inputPoint, ViewSettings hitTestOptions, CoordinateMapper mapper, bool convertToClicked)
        {
            // Without a default page holder, every point counts as outside the mark.
            if (ImGearARTPage.defaultPageHolder != null)
            {
                return ImGearARTPage.defaultPageHolder.HitTest(this, inputPoint, hitTestOptions, mapper, convertToClicked);
            }
            
            return ImGearARTMarkHitTest.OUTSIDE;
        }

        #endregion

        #region Utilities

        /// <summary>
        /// Offsets the mark by the specified distance along the x-axis and the y-axis.
        /// </summary>
        /// <param name="offsetX">
        /// Shift along the X-axis.
        /// </param>
        /// <param name="offsetY">
        /// Shift along the Y-axis.
        /// </param>
        /// <remarks>
        /// If both offsetX and offsetY are zero then nothing occurs.
        /// </remarks>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccess(ImGearARTAccessRights.Move);

            // The XML bounds and points are shifted together so the stored bounds stay consistent
            // with the points.
            m_lineMark.Bounds.X += offsetX;
            m_lineMark.Bounds.Y += offsetY;
            foreach (ImGearARTXMLpoint point in m_lineMark.Points)
            {
                point.X += offsetX;
                point.Y += offsetY;
            }

            // Notifications fire only for a non-zero offset.
            if (offsetX != 0 || offsetY != 0)
            {
                OnPropertyChanged("StartPoint");
                OnPropertyChanged("EndPoint");
            }
        }

        /// <summary>
        /// Rotates the mark counterclockwise around the specified point by the
        /// specified angle.
        /// </summary>
        /// <param name="center">
        /// Specifies the center point about which the mark is rotated.
        /// </param>
        /// <param name="rotationAngle">
        /// Specifies the angle by which the mark is rotated counterclockwise.
        /// </param>
        /// <remarks>
        /// This method changes the mark's start and end points. No other properties of the mark
        /// have to be adjusted after calling this method.
        /// </remarks>
        public override void Rotate(ImGearPoint center,ImGearRotationValues rotationAngle)
        {
            // Both points are read from the XML directly and set through the setters, so each
            // change raises its own notification.
            StartPoint = ImGearARTMark.RotatePoint(center, XmlConverter.FromXmlPoint(m_lineMark.Points[0]), rotationAngle);
            EndPoint = ImGearARTMark.RotatePoint(center, XmlConverter.FromXmlPoint(m_lineMark.Points[1]), rotationAngle);
        }

        /// <summary>
        /// Performs flipping transformation on the mark about the specified point.
        /// </summary>
        /// <param name="center">
        /// Specifies the center point of flip rotation.
        /// </param>
        /// <param name="flipMode">
        /// Specifies the type of flip rotation.
        /// </param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            StartPoint = ImGearARTMark.FlipPoint(center, XmlConverter.FromXmlPoint(m_lineMark.Points[0]), flipMode);
            EndPoint = ImGearARTMark.FlipPoint(center, XmlConverter.FromXmlPoint(m_lineMark.Points[1]), flipMode);
        }
        /// <summary>
        /// Returns the bounding rectangle of the ART mark at its saved resolution.
        /// The bounding rectangle measured in logical pixels which are pixels on the original non-zoomed picture.
        /// </summary>
        /// <param name="pageDisplay">
        /// The page display to use when calculating the scale.
        /// </param>
        /// <returns>
        /// The bounding rectangle of the ART mark.
        /// </returns>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            // Create a page display proxy based on whichever page display the user passed in.
            MarkGeometry proxy = new MarkGeometry(pageDisplay);

            // Caps at both ends are added so the render bounds cover rounded or squared line ends
            // beyond the points.
            proxy.AddCapPoints(StartPoint, EndPoint, Width, CapStyle);
            proxy.AddCapPoints(EndPoint, StartPoint, Width, CapStyle);

            // The join style follows the cap style: round caps use round joins and any other cap
            // uses miter.
            ImGearARTJoinStyle joinStyle = CapStyle == ImGearARTCapStyle.Round ? 
                ImGearARTJoinStyle.Round : 
                ImGearARTJoinStyle.Miter; 

            if (m_lineMark.StartHead != null)
            {
                proxy.AddLineHeadPoints(StartPoint, EndPoint, StartHeadType, StartHeadLength,
                    StartHeadAngle, Width, CapStyle, joinStyle);
            }

            if (m_lineMark.EndHead != null)
            {
                proxy.AddLineHeadPoints(EndPoint, StartPoint, EndHeadType, EndHeadLength,
                    EndHeadAngle, Width, CapStyle, joinStyle);
            }

            // Selection handles are included so the bounds also cover the grab points.
            proxy.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);

            return proxy.GetBounds();
        }

        /// <summary>
        /// Stuff any UserData that needs to be stored with the XML
        /// </summary>
        internal override void PrepareForSave()
        {
            if (m_lineMark != null)
            {
                // Before saving, the stored bounds are refreshed from the current points.
                m_lineMark.Bounds = XmlConverter.ToXmlRectangle(Bounds);
            }

            // Only get user data from core mark if we have core mark.
            if (m_lineMark != null && m_lineMark.Mark != null)
            {              
                m_lineMark.Mark.UserData = Internal_GetAllUserData();           
                Internal_StuffCoreXMLProperties(m_lineMark.Mark);
            }
        }

        /// <summary>
        /// Restores stuffed UserData from the XML.
        /// </summary>
        internal override void RestoreFromXml(LoadContext context)
        {
            // Remove this page reference no matter what.
            m_Page = null;

            // Only attempt to fetch user data off the core mark if we have an XML mark.
            if(m_lineMark != null)
            {
                if (m_lineMark.Mark != null)
                {
                    // User data is restored only when something was stored. Otherwise the current
                    // values are left as they are.
                    if (m_lineMark.Mark.UserData != null && m_lineMark.Mark.UserData.Length > 0)
                    {
                        Internal_SetAllUserData(m_lineMark.Mark.UserData);
                        Internal_StuffCoreMarkProperties(m_lineMark.Mark);
                    }
                }
            }
        }
        #endregion
    }
}
