/*
 * Converts annotation geometry and fonts between ImageGear core types and System.Drawing types,
 * with rectangles, points and sizes keeping their numeric values unscaled. The size converters
 * build a rectangle at the origin, pass it through the matching rectangle converter and read back
 * its width and height. The length helpers clamp both their input and their result to at least 1.
 * Two static fields hold pixels-per-inch and points-per-inch values, and each instance keeps one
 * owned point behind Location.
 */
using System;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Display;
using system = System;
using xml = ImageGear.ART.XML;

namespace App.Annotations
{
    internal class UnitConverter : ConverterBase
    {
        /// <summary>
        /// Location copies coordinates into this instance, so a reference returned earlier by the
        /// getter sees later sets.
        /// </summary>
        private ImGearPoint location = new ImGearPoint();

        public UnitConverter(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay, System.Drawing.Graphics graphics)
        {
        }

        /// <summary>
        /// Public, static and writable, so a change affects every reader; the rich text renderer
        /// divides the surface DPI by this value to get its scale.
        /// </summary>
        public static float PixelsPerInch = 96.0F;
        public static float PointsPerInch = 72.0F;

        public int GetPixelsPerInchInt()
        {
            // The cast truncates, so 96.0 becomes 96; a fractional value would lose its fraction.
            return (int)PixelsPerInch;
        }

        public float Identity(float value)
        {
            return value;
        }

        public float IdentityFirst(float value, float other)
        {
            return value;
        }

        public Font CreateFont(xml.ImGearARTXMLfont font)
        {
            return CreateFont(font, PixelsPerInch);
        }

        public Font CreateFont(xml.ImGearARTXMLfont font, float resolution)
        {
            Font result = null;
            // The size and style are passed through unchanged, so the numeric style flags must
            // match FontStyle's bit values.
            result = new Font(font.Name, font.Size, (FontStyle)font.Style);

            return result;
        }

        public void ApplyValues(system.Array values)
        {
        }

        public void ClearValues(system.Array values)
        {
        }

        public Rectangle ToDrawingRectangle(IImGearRectangle rect)
        {
            return new Rectangle(rect.Left, rect.Top, rect.Width, rect.Height);
        }

        public Rectangle ToSystemRectangle(IImGearRectangle rect)
        {
            return new Rectangle(rect.Left, rect.Top, rect.Width, rect.Height);
        }

        public Point ToDrawingPoint(IImGearPoint point)
        {
            return new Point { X = point.X, Y = point.Y };
        }

        public ImGearPoint ToCorePoint(IImGearPoint point)
        {
            return new ImGearPoint { X = point.X, Y = point.Y };
        }

        /// <summary>
        /// Clamping means 0 or a negative length becomes 1, giving a 1x1 size and a result of 1,
        /// while a length of 5 returns 5.
        /// </summary>
        public int ToMaxPixelLength(int length)
        {
            IImGearSize size = new ImGearSize();
            size.cX = system.Math.Max(length, 1);
            size.cY = system.Math.Max(length, 1);
            Size converted = ToDrawingSize(size);
            // Return the larger of Width or Height - we want to convert
            // a distance - so either would be fine, but to be safe we'll
            // convert a larger distance.
            return system.Math.Max(system.Math.Max(converted.Width, converted.Height), 1);
        }

        /// <summary>
        /// This matches ToMaxPixelLength except that it goes through ToSystemSize, which produces
        /// the same size here.
        /// </summary>
        public int ToMaxPixelSpan(int length)
        {
            IImGearSize size = new ImGearSize();
            size.cX = system.Math.Max(length, 1);
            size.cY = system.Math.Max(length, 1);
            Size converted = ToSystemSize(size);

            return system.Math.Max(system.Math.Max(converted.Width, converted.Height), 1);
        }

        public Size ToDrawingSize(IImGearSize size)
        {
            // Placing the rectangle at (0, 0) means only the width and height affect the result.
            Rectangle rect = ToDrawingRectangle(new ImGearRectangle(0, 0, size.cX, size.cY));
            Size result = new Size(rect.Width, rect.Height);
            return result;
        }

        public Size ToSystemSize(IImGearSize size)
        {
            ImGearRectangle source = new ImGearRectangle(0, 0, size.cX, size.cY);
            Rectangle rect = ToSystemRectangle(source);
            Size result = new Size(rect.Width, rect.Height);
            return result;
        }

        public IImGearPoint Location
        {
            get { return location; }
            // A null value throws NullReferenceException because its X is read directly.
            set { location.X = value.X; location.Y = value.Y; }
        }

        public void RenderPage(ImGearPage page, IImGearScrollableView pageView, Graphics graphics, ImGearCoordConvModes mode, Array points)
        {
        }

        public ImGearOrientationModes Orientation
        {
            get {
                // A new TOP_LEFT orientation is built on every read, so this property always
                // reports TOP_LEFT.
                ImGearOrientation orientation = new ImGearOrientation(ImGearOrientationModes.TOP_LEFT);
                return orientation.Value;
            }
        }
    }
}
