/*
 * Base for VML shapes placed in a paragraph. The constructor creates the drawing container in the
 * parent paragraph, and Y, which subclasses run before their own drawing, reads attributes through
 * the abstract Z and derives size and position. Position is mapped from VML coordinate space when
 * width has no unit, offset by a base element when one is set, and moved into the container
 * margins for absolute top-level shapes. AB lays out text box paragraphs inside the container, and
 * the child scan it triggers also collects stroke dashes, arrows, image data and wrapping.
 */
using System.Windows;
using DocumentFormat.OpenXml.Vml;
using DW = DocumentFormat.OpenXml.Wordprocessing;

namespace A
{
    internal abstract class LOC
    {
        /// <summary>
        /// Source VML element; its children are scanned for text box, stroke, image and wrap data.
        /// </summary>
        private readonly DocumentFormat.OpenXml.OpenXmlElement element;
        private YMC shape;
        private Size size;
        private Point position;
        /// <summary>
        /// Enclosing shape whose Pos is added to this one's; null for top-level shapes.
        /// </summary>
        private LOC baseElement;
        private ONC document;
        private NVC style;
        private NNC parentParagraph;
        private NQC attributes;
        /// <summary>
        /// Dash pattern from a stroke child; reset to null at the start of every child scan.
        /// </summary>
        private double[] strokeDashArray;
        private DocumentFormat.OpenXml.Vml.StrokeArrowValues startArrow;
        private DocumentFormat.OpenXml.Vml.StrokeArrowValues endArrow;
        private SOC image;

        /// <summary>
        /// Attributes must be parsed first, since everything after depends on them. When the "to"
        /// key is present, MarginLeft and MarginTop give the position instead of Left and Top.
        /// </summary>
        public virtual void Y()
        {
            Attributes = Z();

            double x, y;

            if (Attributes.Properties.ContainsKey("to") == true)
            {
                x = Attributes.MarginLeft;
                y = Attributes.MarginTop;
            }
            else
            {
                x = Attributes.Left;
                y = Attributes.Top;
            }

            Size = new Size(Attributes.Width, Attributes.Height);
            Pos = new Point(x, y);
            // Without a width unit the values are in VML coordinate space. For a Shape element the
            // parent supplies the coordinate system, otherwise the element itself.
            if (Attributes.HasWidthUnit == false)
            {
                DocumentFormat.OpenXml.OpenXmlElement sourceElement = element is DocumentFormat.OpenXml.Vml.Shape ? element.Parent : element;
                VmlCoordinateTransform transform = new VmlCoordinateTransform(Document.ShapeTypeStorage, sourceElement);

                Size = transform.Transform(Size);
                Pos = transform.Transform(Pos);
            }
            // Reads the base element's Pos as already computed, so a base shape's Y has to run
            // before this one's.
            if (BaseElement != null)
            {
                Pos = new Point(Pos.X + BaseElement.Pos.X, Pos.Y + BaseElement.Pos.Y);
            }
            // Absolute top-level shapes carry their offset in the container margins and keep Pos
            // at the origin, so later drawing that uses Pos is relative to the container.
            if (Attributes.Position == NQC.PositionMode.Absolute)
            {
                if (BaseElement == null)
                {
                    Shape.MarginX = Pos.X;
                    Shape.MarginY = Pos.Y;

                    Pos = new Point(0, 0);
                }
            }
        }

        /// <summary>
        /// ParentParagraph must be non-null because the container is created from its binding
        /// element right away. Arrows start as None and change only when a stroke child sets them.
        /// </summary>
        protected LOC(
            DocumentFormat.OpenXml.OpenXmlElement element,
            NNC parentParagraph,
            NVC style,
            ONC document,
            LOC baseElement)
        {
            this.element = element;

            ParentParagraph = parentParagraph;
            Style = style;
            Document = document;
            BaseElement = baseElement;

            StartArrow = StrokeArrowValues.None;
            EndArrow = StrokeArrowValues.None;

            Shape = YMC.NF(ParentParagraph.BindingElement.SP, Document);
            Shape.Style = Style;
            Shape.HasFixedSize = true;
        }

        protected abstract NQC Z();

        /// <summary>
        /// Lays out text box paragraphs width wide. The container's N point is moved to Pos plus
        /// the offsets and restored afterwards, so paragraphs are built at that origin without
        /// leaving the container moved. Each Word paragraph is built by NNC.VE from the previous
        /// one and added to the shape; if the last one reports VD, OF is called on it.
        /// </summary>
        protected void AB(
            double width,
            double offsetX,
            double offsetY)
        {
            DW.TextBoxContent content = GetTextBoxContent();

            // The child scan has already recorded stroke, image and wrapping state, so returning
            // early skips only paragraph layout.
            if (content == null)
            {
                return;
            }

            double savedX = Shape.BindingElement.SP.BO.N.X;
            double savedY = Shape.BindingElement.SP.BO.N.Y;

            Shape.BindingElement.SP.BO.N.X = Pos.X + offsetX;
            Shape.BindingElement.SP.BO.N.Y = Pos.Y + offsetY;
            NNC paragraph = null;
            foreach (var child in content.Elements())
            {
                if (child is DW.Paragraph wordParagraph)
                {
                    paragraph = NNC.VE(wordParagraph, paragraph, Shape.BindingElement, width, Style, Document);
                    Shape.CF(paragraph);
                }
            }
            if (paragraph != null)
            {
                if (paragraph.VD)
                {
                    Shape.OF(paragraph);
                }
            }

            Shape.BindingElement.SP.BO.N.X = savedX;
            Shape.BindingElement.SP.BO.N.Y = savedY;
        }

        /// <summary>
        /// Scans the element's direct children once. The last TextBoxContent found inside any
        /// TextBox is returned; stroke children set the dash pattern and arrows, image data creates
        /// Image, and a text wrap child sets the wrapping mode.
        /// </summary>
        private DW.TextBoxContent GetTextBoxContent()
        {
            StrokeDashArray = null;
            // Resets wrapping to EQC.D with zero margins, so an element without a wrap child ends
            // up with that default.
            Shape.Wrapping = new FQC(EQC.D, 0, 0, 0, 0);
            DW.TextBoxContent content = null;
            foreach (var child in element.Elements())
            {
                if (child is TextBox textBox)
                {
                    foreach (var textBoxChild in textBox.Elements())
                    {
                        if (textBoxChild is DW.TextBoxContent textBoxContent)
                        {
                            content = textBoxContent;
                        }
                    }
                }
                else if (child is Stroke stroke)
                {
                    StrokeDashArray = FRC.D(stroke);
                    if (stroke.StartArrow != null)
                    {
                        StartArrow = (DocumentFormat.OpenXml.Vml.StrokeArrowValues)stroke.StartArrow;
                    }
                    if (stroke.EndArrow != null)
                    {
                        EndArrow = (DocumentFormat.OpenXml.Vml.StrokeArrowValues)stroke.EndArrow;
                    }
                }
                else if (child is ImageData imageData)
                {
                    // Only an ImagePart relationship produces an image, sized from attributes Width
                    // and Height truncated to int.
                    if (Document.WordDocument.MainDocumentPart.GetPartById((string)imageData.RelationshipId) is DocumentFormat.OpenXml.Packaging.ImagePart imagePart)
                    {
                        Image = SOC.NF(ParentParagraph.BindingElement, imagePart.GetStream(), (int)Attributes.Width, (int)Attributes.Height, 0, 0, Document);
                        // Image can be null after SOC.NF, in which case no style is applied.
                        if (Image != null)
                        {
                            Image.Style = Style;
                        }
                    }
                }
                else if (child is DocumentFormat.OpenXml.Vml.Wordprocessing.TextWrap textWrap)
                {
                    if (textWrap.Type != null)
                    {
                        if (((DocumentFormat.OpenXml.OpenXmlSimpleType)textWrap.Type).HasValue)
                        {
                            // None maps to EQC.A. Square and Tight both map to EQC.B with margins
                            // from the wrap distance attributes. Any other value keeps the reset
                            // default.
                            switch ((DocumentFormat.OpenXml.Vml.Wordprocessing.WrapValues)textWrap.Type)
                            {
                                case DocumentFormat.OpenXml.Vml.Wordprocessing.WrapValues.None:
                                    Shape.Wrapping.Style = EQC.A;
                                    break;
                                case DocumentFormat.OpenXml.Vml.Wordprocessing.WrapValues.Square:
                                case DocumentFormat.OpenXml.Vml.Wordprocessing.WrapValues.Tight:
                                    Shape.Wrapping.Style = EQC.B;
                                    Shape.Wrapping.Margin.Left = Attributes.WrapDistanceLeft;
                                    Shape.Wrapping.Margin.Top = Attributes.WrapDistanceTop;
                                    Shape.Wrapping.Margin.Right = Attributes.WrapDistanceRight;
                                    Shape.Wrapping.Margin.Bottom = Attributes.WrapDistanceBottom;
                                    break;
                            }
                        }
                    }
                }
            }

            return content;
        }

        public YMC Shape
        {
            get { return shape; }
            private set { shape = value; }
        }

        public Size Size
        {
            get { return size; }
            private set { size = value; }
        }

        public Point Pos
        {
            get { return position; }
            private set { position = value; }
        }

        protected LOC BaseElement
        {
            get { return baseElement; }
            private set { baseElement = value; }
        }

        protected ONC Document
        {
            get { return document; }
            private set { document = value; }
        }

        protected NVC Style
        {
            get { return style; }
            private set { style = value; }
        }

        protected NNC ParentParagraph
        {
            get { return parentParagraph; }
            private set { parentParagraph = value; }
        }

        protected NQC Attributes
        {
            get { return attributes; }
            private set { attributes = value; }
        }

        protected double[] StrokeDashArray
        {
            get { return strokeDashArray; }
            private set { strokeDashArray = value; }
        }

        protected DocumentFormat.OpenXml.Vml.StrokeArrowValues StartArrow
        {
            get { return startArrow; }
            private set { startArrow = value; }
        }

        protected DocumentFormat.OpenXml.Vml.StrokeArrowValues EndArrow
        {
            get { return endArrow; }
            private set { endArrow = value; }
        }

        protected SOC Image
        {
            get { return image; }
            private set { image = value; }
        }
    }
}
