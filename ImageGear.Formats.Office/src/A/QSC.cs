/*
 * Works out the rectangle that holds a VML shape's text. D first needs the element to carry a
 * style value. It then prefers the textbox rectangle of the first Path inside the shape's
 * shapetype, mapping its two corners through a VmlCoordinateTransform built for the element. When
 * there is no shapetype or no path, or the rectangle can't be read as four numbers, it falls back
 * to the left, top, width and height in the element's own style. The NQC given to the constructor
 * is used only to build the evaluator for the textbox numbers.
 */
namespace A
{
    using DocumentFormat.OpenXml;
    using DocumentFormat.OpenXml.Vml;
    using System;
    using System.Windows;

    internal class QSC
    {
        private ONC context;

        private OpenXmlElement element;

        private NQC style;

        public QSC(ONC context, OpenXmlElement element, NQC style)
        {
            this.context = context;
            this.element = element;
            this.style = style;
        }

        public Rect D()
        {
            OpenXmlSimpleType styleValue = FRC.A(element, JZC.B(6586)) as OpenXmlSimpleType;
            // Without a style value D returns new Rect(), a zero-sized rectangle at (0,0), and no
            // shapetype path is looked at.
            if (styleValue == null)
            {
                return new Rect();
            }
            Shapetype shapeType = FRC.B(element);
            if (shapeType != null)
            {
                Path path = FindPath(shapeType);
                if (path != null)
                {
                    VmlCoordinateTransform transform = new VmlCoordinateTransform(context.ShapeTypeStorage, element);
                    System.Nullable<Rect> textBox = GetTextBoxRect(path, transform);
                    if (textBox.HasValue)
                    {
                        return textBox.Value;
                    }
                }
            }
            // On the fallback path the element's style string is parsed again here, separately
            // from the style field given to the constructor.
            NQC shapeStyle = new NQC((string)styleValue);
            Size size = new Size(shapeStyle.Width, shapeStyle.Height);
            Point position = new Point(shapeStyle.Left, shapeStyle.Top);
            // Only a shape whose style has HasWidthUnit unset gets the parent transform applied. When HasWidthUnit is
            // set, the style values are used as they stand.
            if (!shapeStyle.HasWidthUnit && element.Parent != null)
            {
                VmlCoordinateTransform parentTransform = new VmlCoordinateTransform(context.ShapeTypeStorage, element.Parent);
                size = parentTransform.Transform(size);
                position = parentTransform.Transform(position);
            }
            return new Rect(position.X, position.Y, size.Width, size.Height);
        }

        /// <summary>
        /// Only direct children are searched, and the first Path found is returned.
        /// </summary>
        private static Path FindPath(OpenXmlElement parent)
        {
            foreach (OpenXmlElement child in parent.ChildElements)
            {
                Path path = child as Path;
                if (path != null)
                {
                    return path;
                }
            }
            return null;
        }

        /// <summary>
        /// Reads exactly four numbers after the single call to G. If any of the four tokens is not
        /// of kind BYC.ZXC.D, the whole parse gives null. Anything after the fourth number is
        /// ignored.
        /// </summary>
        private static double[] ParseNumbers(string text, QMC evaluator)
        {
            BYC tokenizer = new BYC(text, evaluator);
            double[] numbers = new double[4];
            tokenizer.G();
            for (int index = 0; index < numbers.Length; index++)
            {
                BYC.ZXC token = tokenizer.H();
                if (token != BYC.ZXC.D)
                {
                    return null;
                }
                numbers[index] = tokenizer.Number;
            }
            return numbers;
        }

        private System.Nullable<Rect> GetTextBoxRect(Path path, VmlCoordinateTransform transform)
        {
            if (path != null && path.TextboxRectangle != null)
            {
                QMC evaluator = FRC.C(path.Parent, style);
                string value = path.TextboxRectangle.Value;
                char[] separator = new char[] { ';' };
                // A value with several ';'-separated parts uses the second part, and a value with
                // no ';' is used whole; for example "a;b;c" uses "b".
                string[] parts = value.Split(separator);
                string rectangleText = string.Empty;
                if (parts.Length == 0)
                {
                    return null;
                }
                if (parts.Length == 1)
                {
                    rectangleText = parts[0];
                }
                else
                {
                    rectangleText = parts[1];
                }
                double[] numbers = ParseNumbers(rectangleText, evaluator);
                if (numbers != null)
                {
                    // Rect(Point, Point) builds the smallest rectangle that holds both transformed
                    // corners, so corners given in either order still yield a non-negative width
                    // and height.
                    return new System.Nullable<Rect>(new Rect(transform.Transform(new Point(numbers[0], numbers[1])), transform.Transform(new Point(numbers[2], numbers[3]))));
                }
            }
            return null;
        }
    }
}
