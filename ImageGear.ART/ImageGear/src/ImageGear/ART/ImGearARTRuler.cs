using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.Drawing.Text;
using System.Globalization;

using App.Annotations;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;
using ImageGear.ART.XML;

namespace ImageGear.ART
{
#pragma warning disable CA1063, CA2217, CA1720
    /**
     * Represents an annotation that displays distances within an image.
     * Rulers are moveable, resizable, and rotatable annotations with perpendicular
     * lines at both ends and a label showing the measured length.
     */
    public class ImGearARTRuler : ImGearARTMark, IImGearARTRuler
    {
        private ImGearARTRulerXML xml = XmlConverter.CreateRulerXml();
        /// <summary>
        /// This is read once, when the ruler is created. Changing the global setting later does not
        /// affect rulers that already exist.
        /// </summary>
        private bool legacyAppearance = ImGearART.IsLegacyRulerAppearanceModeEnabled;

        internal ImGearARTRuler(ImGearARTRulerXML xml)
        : base(ImGearARTMarkType.RULER)
        {
            this.xml = xml;
        }

        internal ImGearARTRuler(MarkRecord record)
        : base(ImGearARTMarkType.RULER)
        {
            this.xml.Bounds = XmlConverter.ToXmlRectangle(record.NB);

            Color = record.LB;
            // Both endpoints start at the record origin so that Bounds, which is derived from
            // them, has the right top-left corner when the stored points are offset below.
            StartPoint = new ImGearPoint(this.xml.Bounds.X, this.xml.Bounds.Y);
            EndPoint = StartPoint;
            Width = record.U;
            Style = (ImGearARTPenStyle)record.V;
            if (record.S != 0)
                Opacity = MarkRecord.HighlightOpacity;
            if (IsLegacyAppearanceModeEnabled)
                CapStyle = ImGearARTCapStyle.Round;

            foreach (ShapeEntry item in record.CB)
            {
                ShapeEntry entry = item;
                if (entry.B is RulerPointsData)
                {
                    RulerPointsData points = (RulerPointsData)entry.B;
                    // The legacy record stores the endpoints relative to the record bounds, so
                    // they are shifted back to page coordinates here. Bounds is taken from the
                    // current StartPoint and EndPoint. At this point both still hold the bounds
                    // origin set above, so the offset is that origin.
                    ImGearPoint start = points.F[0];
                    start.Offset(Bounds.Left, Bounds.Top);
                    StartPoint = start;

                    ImGearPoint end = points.F[1];
                    end.Offset(Bounds.Left, Bounds.Top);
                    EndPoint = end;

                    AspectNumeratorX = points.T;
                    AspectDenominatorX = points.U;
                    AspectNumeratorY = points.V;
                    AspectDenominatorY = points.W;
                    StartLineLength = points.X;
                    EndLineLength = points.Y;
                    Precision = points.Z;
                }
                else
                {
                    if (entry.B is ButtonRecord)
                    {
                        ButtonRecord button = (ButtonRecord)entry.B;
                        Label = button.LB;
                    }
                }
            }
            this.xml.Font = XmlConverter.CreateXmlFont(record);
        }

        /**
         * The constructor for a simple, default pixel-based ruler with a color and endpoints.
         * 
         * @param startPoint The starting point of the ruler.
         * @param endPoint The ending point of the ruler.
         * @param color The color of the ruler.
         */
        public ImGearARTRuler(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color)
        : base(ImGearARTMarkType.RULER)
        {
            xml.Bounds = XmlConverter.ToXmlRectangle(startPoint, endPoint);
            StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
            EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
            Color = color;
            if (IsLegacyAppearanceModeEnabled) {
                CapStyle = ImGearARTCapStyle.Round;
            }
            Label = StringTable.GetString2(2544);
        }

        /**
         * The constructor for a ruler that incorporates a resolution to determine measurement units.
         * 
         * @param startPoint The starting point of the ruler.
         * @param endPoint The ending point of the ruler.
         * @param color The color of the ruler.
         * @param resolution The resolution for converting units.
         */
        public ImGearARTRuler(ImGearPoint startPoint, ImGearPoint endPoint, IImGearRGBQuad color, IImGearResolution resolution)
        : base(ImGearARTMarkType.RULER)
        {
            xml.Bounds = XmlConverter.ToXmlRectangle(startPoint, endPoint);
            StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
            EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
            Color = color;
            Label = StringTable.GetString2(2544);

            // This converts the caller's resolution object in place before its numerator and
            // denominator are read.
            resolution.ConvertUnits(ImGearResolutionUnits.METERS);
            int numerator = 1000;
            int factor = 1;
            AspectNumeratorX = AspectNumeratorY = numerator;
            // After conversion to meters, the denominator is pixels per meter rounded to an
            // integer, and the numerator 1000 scales the result by 1000. For example, 300 DPI
            // converts to about 11811 pixels per meter. A resolution of zero gives a zero
            // denominator, and ComputeLength then divides by it.
            AspectDenominatorX = factor * ((int)Math.Round((double)resolution.XNumerator / (double)resolution.XDenominator));
            AspectDenominatorY = factor * ((int)Math.Round((double)resolution.YNumerator / (double)resolution.YDenominator));
            if (IsLegacyAppearanceModeEnabled) {
                CapStyle = ImGearARTCapStyle.Round;
            }
        }


        /**
         * The constructor for a ruler with all of its appearance properties specified.
         * 
         * @param startPoint The starting point of the ruler.
         * @param endPoint The ending point of the ruler.
         * @param color The color of the ruler.
         * @param style The style of the ruler's line.
         * @param width The width of the ruler's line.
         * @param opacity The opacity of the ruler.
         * @param aspectNumeratorX The numerator of the unit along the X-axis.
         * @param aspectDenominatorX The denominator of the unit along the X-axis.
         * @param aspectNumeratorY The numerator of the unit along the Y-axis.
         * @param aspectDenominatorY The denominator of the unit along the Y-axis.
         * @param startLineLength The length of the line at the start of the ruler.
         * @param endLineLength The length of the line at the end of the ruler.
         * @param precision The precision of the measurement readout.
         * @param label The label for the ruler.
         * @param fontName The font name.
         * @param fontSize The font size.
         * @param fontStyle The font style.
         */
        public ImGearARTRuler(ImGearPoint startPoint,
            ImGearPoint endPoint,
            IImGearRGBQuad color,
            ImGearARTPenStyle style,
            int width,
            int opacity,
            int aspectNumeratorX,
            int aspectDenominatorX,
            int aspectNumeratorY,
            int aspectDenominatorY,
            int startLineLength,
            int endLineLength,
            int precision,
            String label,
            String fontName,
            float fontSize,
            ImGearARTFontStyles fontStyle)
        : base(ImGearARTMarkType.RULER)
        {
            xml.Bounds = XmlConverter.ToXmlRectangle(startPoint, endPoint);
            StartPoint = new ImGearPoint(startPoint.X, startPoint.Y);
            EndPoint = new ImGearPoint(endPoint.X, endPoint.Y);
            Color = color;
            Width = width;
            Style = style;
            Opacity = opacity;
            AspectNumeratorX = aspectNumeratorX;
            AspectDenominatorX = aspectDenominatorX;
            AspectNumeratorY = aspectNumeratorY;
            AspectDenominatorY = aspectDenominatorY;
            StartLineLength = startLineLength;
            EndLineLength = endLineLength;
            Precision = precision;
            Label = label;
            FontName = fontName;
            FontSize = fontSize;
            FontStyleART = fontStyle;
            if (IsLegacyAppearanceModeEnabled) {
                CapStyle = ImGearARTCapStyle.Round;
            }
        }

        /**
         * Specifies whether the ruler is visible or hidden.
         * 
         * @return Returns true if the ruler is visible, false otherwise.
         */
        public override bool Visible
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Mark.Visible;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Mark.Visible != value)
                {
                    xml.Mark.Visible = value;
                    OnPropertyChanged(StringTable.GetString2(144));
                }
            }
        }

        /**
         * The read-only ImGearARTMarkType property that represents the type of mark.
         * 
         * @return Returns the ImGearARTMarkType for this ruler.
         */
        public override ImGearARTMarkType Type
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearARTMarkType)xml.Mark.Type;
            }
        }

        /**
         * The read-only bounding rectangle of the ruler, which encompasses the starting and ending points.
         * 
         * @return Returns the ImGearRectangle representing the bounds of the ruler.
         */
        public override ImGearRectangle Bounds
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return new ImGearRectangle(StartPoint, EndPoint);
            }
        }

        /**
         * The selection type of the ruler, which is always a point list containing two endpoints.
         * 
         * @return Returns ImGearARTSelectionType.PointList.
         */
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return ImGearARTSelectionType.PointList;
            }
        }

        /**
         * The read-only collection of points that are used to determine the selection region. This will always be the two endpoints of the ruler.
         */
        public override ReadOnlyCollection<ImGearPoint> SelectionPoints
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                List<ImGearPoint> points = new List<ImGearPoint>();
                points.Add(StartPoint);
                points.Add(EndPoint);
                return new ReadOnlyCollection<ImGearPoint>(points);
            }
        }

        /**
         * The start point of the ruler.
         * 
         * @return Returns the ImGearPoint representing the start of the ruler.
         */
        public ImGearPoint StartPoint
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlPoint(xml.Points[0]);
            }
            set
            {
                MC(ImGearARTAccessRights.Resize);
                ImGearARTXMLpoint imGearARTXMLpoint = XmlConverter.ToXmlPoint(value);
                if (xml.Points[0] != imGearARTXMLpoint)
                {
                    xml.Points[0] = imGearARTXMLpoint;
                    OnPropertyChanged(StringTable.GetString2(1836));
                }
            }
        }

        /**
         * The end point of the ruler.
         * 
         * @return Returns the ImGearPoint representing the end of the ruler.
         */
        public ImGearPoint EndPoint
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlPoint(xml.Points[1]);
            }
            set
            {
                MC(ImGearARTAccessRights.Resize);
                ImGearARTXMLpoint imGearARTXMLpoint = XmlConverter.ToXmlPoint(value);
                if (xml.Points[1] != imGearARTXMLpoint)
                {
                    xml.Points[1] = imGearARTXMLpoint;
                    OnPropertyChanged(StringTable.GetString2(1857));
                }
            }
        }

        /**
         * The color of the ruler's line.
         * 
         * @return Returns the IImGearRGBQuad representing the line color.
         */
        public IImGearRGBQuad Color
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(xml.Line.Color);
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb imGearARTXMLrgb = XmlConverter.ToXmlColor(value);
                if (xml.Line.Color != imGearARTXMLrgb)
                {
                    xml.Line.Color = imGearARTXMLrgb;
                    OnPropertyChanged(StringTable.GetString2(1874));
                }
            }
        }

        /**
         * The width of the ruler's line in pixels.
         * 
         * @return Returns the width in pixels as an integer.
         */
        public int Width
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Line.Width;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Line.Width != value)
                {
                    xml.Line.Width = value;
                    OnPropertyChanged(StringTable.GetString2(120));
                }
            }
        }

        /**
         * The style of the ruler's line, such as dots or dashes.
         * 
         * @return Returns the ImGearARTPenStyle of the line.
         */
        public ImGearARTPenStyle Style
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearARTPenStyle)xml.Line.Style;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Line.Style != (int)value)
                {
                    xml.Line.Style = (int)value;
                    OnPropertyChanged(StringTable.GetString2(1885));
                }
            }
        }

        /**
         * The opacity of the ruler, from fully transparent (0) to fully opaque (255).
         * 
         * @return Returns the opacity as an integer.
         */
        public int Opacity
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Opacity;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Opacity != value)
                {
                    xml.Opacity = value;
                    OnPropertyChanged(StringTable.GetString2(388));
                }
            }
        }

        /**
         * The numerator of the measurement unit along the X-axis.
         * 
         * @return Returns the X-axis numerator as an integer.
         */
        public int AspectNumeratorX
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.AspectNumeratorX;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.AspectNumeratorX != value)
                {
                    xml.AspectNumeratorX = value;
                    OnPropertyChanged(StringTable.GetString2(1896));
                }
            }
        }

        /**
         * The denominator of the measurement unit along the X-axis.
         * 
         * @return Returns the X-axis denominator as an integer.
         */
        public int AspectDenominatorX
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.AspectDenominatorX;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.AspectDenominatorX != value)
                {
                    xml.AspectDenominatorX = value;
                    OnPropertyChanged(StringTable.GetString2(1929));
                }
            }
        }

        /**
         * The numerator of the measurement unit along the Y-axis.
         * 
         * @return Returns the Y-axis numerator as an integer.
         */
        public int AspectNumeratorY
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.AspectNumeratorY;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.AspectNumeratorY != value)
                {
                    xml.AspectNumeratorY = value;
                    OnPropertyChanged(StringTable.GetString2(1966));
                }
            }
        }

        /**
         * The denominator of the measurement unit along the Y-axis.
         * 
         * @return Returns the Y-axis denominator as an integer.
         */
        public int AspectDenominatorY
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.AspectDenominatorY;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.AspectDenominatorY != value)
                {
                    xml.AspectDenominatorY = value;
                    OnPropertyChanged(StringTable.GetString2(1999));
                }
            }
        }

        /**
         * The length of the perpendicular line at the start of the ruler.
         * 
         * @return Returns the start line length as an integer.
         */
        public int StartLineLength
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.StartLineLength;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.StartLineLength != value)
                {
                    xml.StartLineLength = value;
                    OnPropertyChanged(StringTable.GetString2(2036));
                }
            }
        }

        /**
         * The length of the perpendicular line at the end of the ruler.
         * 
         * @return Returns the end line length as an integer.
         */
        public int EndLineLength
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.EndLineLength;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.EndLineLength != value)
                {
                    xml.EndLineLength = value;
                    OnPropertyChanged(StringTable.GetString2(2067));
                }
            }
        }

        /**
         * The number of decimal places shown in the measurement readout.
         * 
         * @return Returns the precision as an integer.
         */
        public int Precision
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Precision;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Precision != value)
                {
                    xml.Precision = value;
                    OnPropertyChanged(StringTable.GetString2(2094));
                }
            }
        }

        /**
         * The text label displayed on the ruler.
         * 
         * @return Returns the label as a string.
         */
        public string Label
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Label;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Label != value)
                {
                    xml.Label = value;
                    OnPropertyChanged(StringTable.GetString2(2113));
                }
            }
        }

        /**
         * The font name for the label.
         * 
         * @return Returns the font name as a string.
         */
        public string FontName
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Font.Name;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Font.Name != value)
                {
                    xml.Font.Name = value;
                    OnPropertyChanged(StringTable.GetString2(300));
                }
            }
        }

        /**
         * The font size for the label.
         * 
         * @return Returns the font size as a float.
         */
        public float FontSize
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Font.Size;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Font.Size != value)
                {
                    xml.Font.Size = value;
                    OnPropertyChanged(StringTable.GetString2(317));
                }
            }
        }

        /**
         * The font style for the label.
         * 
         * @return Returns the ImGearARTFontStyles for the label's font.
         */
        public ImGearARTFontStyles FontStyleART
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearARTFontStyles)xml.Font.Style;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Font.Style != (int)value)
                {
                    xml.Font.Style = (int)value;
                    OnPropertyChanged(StringTable.GetString2(334));
                }
            }
        }

        /**
         * Specifies the DisablePPM option of the label's font.
         * 
         * @return Returns true if the option is set, false otherwise.
         */
        public bool FontDisablePPM
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.Font.DisablePPM;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.Font.DisablePPM != value)
                {
                    xml.Font.DisablePPM = value;
                    OnPropertyChanged(StringTable.GetString2(359));
                }
            }
        }

        /**
         * Specifies whether the label is visible or hidden.
         * When false, the label is not drawn and does not contribute to rendering bounds.
         * 
         * @return Returns true if the label will be rendered; false otherwise.
         */
        public bool IsLabelVisible
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return xml.IsLabelVisible;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (xml.IsLabelVisible != value)
                {
                    xml.IsLabelVisible = value;
                    OnPropertyChanged(StringTable.GetString2(2124));
                }
            }
        }

        /**
         * The cap style of the ruler line and end caps, such as flat or round.
         * 
         * @return Returns the ImGearARTCapStyle.
         */
        public ImGearARTCapStyle CapStyle
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearARTCapStyle)xml.CapStyle;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                int capStyle = (int)value;
                if (xml.CapStyle != capStyle)
                {
                    xml.CapStyle = capStyle;
                    OnPropertyChanged(StringTable.GetString2(2153));
                }
            }
        }

        /**
         * The read-only length of the ruler in its measurement units.
         * 
         * @return Returns the length of the ruler as a double.
         * @exception ImGearException The exception with error code of ImGearErrorCodes.INVALID_OPERATION if this ruler doesn't belong to a ImGearARTMarkGroup containing the annotation page.
         */
        public double Length
        {
            get
            {
                // Length needs the owning page for its aspect kind, so a ruler that is not
                // attached to a page cannot report a length.
                if (ParentGroup == null || ParentGroup.HB == null) 
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_OPERATION, StringTable.GetString2(2170));

                IImGearResolution resolution = null;

                /* Get Page Resolution */
                if (ParentGroup.HB.AspectKind == ImGearARTAspectKind.Absolute) {
                    resolution = ParentGroup.HB.Resolution;
                    if (resolution == null)
                        ImGearException.ThrowError(ImGearErrorCodes.POSITION_CROSS_INVISIBLE_BORDER, StringTable.GetString2(2257));
                }
                return ComputeLength(StartPoint, EndPoint, resolution);
            }
        }

        /**
         * The read-only MeasurementUnit that is used to display the length of the ruler.
         * The MeasurementUnit is the closest unit with an aspect that is defined by the ruler.
         */
        public ImGearARTMeasurementUnit MeasurementUnit
        {
            get
            {
                if (ParentGroup == null || ParentGroup.HB == null)
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_OPERATION, StringTable.GetString2(2170));

                // When X and Y use different aspects, no single standard unit fits. A custom unit
                // is built from the larger value of each pair.
                if ((AspectNumeratorX != AspectNumeratorY) || (AspectDenominatorX != AspectDenominatorY))
                {
                    return new ImGearARTMeasurementUnit(
                        StringTable.GetString2(2374),
                        String.Empty,
                        Math.Max(AspectNumeratorX, AspectNumeratorY),
                        Math.Max(AspectDenominatorX, AspectDenominatorY));
                }

                int denominator = AspectDenominatorX;
                if (ParentGroup.HB.AspectKind != ImGearARTAspectKind.Absolute)
                {
                    IImGearResolution resolution = ParentGroup.HB.Resolution;
                    if (resolution == (IImGearResolution)null) {
                        ImGearException.ThrowError(ImGearErrorCodes.POSITION_CROSS_INVISIBLE_BORDER, StringTable.GetString2(2257));
                    }
                    ScaleCalculator calculator = new ScaleCalculator();
                    calculator.Resolution = resolution;
                    // The pixels per unit value is rounded to an integer. Dividing the denominator
                    // by it recovers the unit's own denominator, so Find can match a standard
                    // unit. When the rounded value is zero, the division is skipped.
                    int pixelsPerUnit = (int)Math.Round((double)calculator.Resolution.XNumerator / (double)calculator.Resolution.XDenominator);
                    if (pixelsPerUnit != 0)
                        denominator /= pixelsPerUnit;
                }
                // Only the X pair is used here, because the check above has already ensured that X
                // and Y are equal.
                return ImGearARTMeasurementUnit.Find(AspectNumeratorX, denominator);
            }
            set
            {
                if (ParentGroup == null || ParentGroup.HB == null)
                    ImGearException.ThrowError(ImGearErrorCodes.INVALID_OPERATION, StringTable.GetString2(2387));

                this.ApplyMeasurementUnit(value, ParentGroup.HB.AspectKind);
                OnPropertyChanged(StringTable.GetString2(2474));
            }
        }

        /**
         * Internal. Adds the properties of ruler into the legacy mark record.
         *
         * @param record The record to save to.
         */
#pragma warning disable CA1825
        internal override void SaveTo(MarkRecord record)
        {
            record.NB = XmlConverter.ToXmlBounds(xml.Bounds);
            record.LB = new ImGearRGBQuad(Color);
            record.U = Width;
            record.V = (int)Style;

            // The legacy format keeps only a flag for translucency. Any opacity below 255 is saved
            // as the flag, and loading turns it back into the fixed highlight opacity, so the
            // exact value is lost.
            if (Opacity < 255)
                record.S = 1;

            RulerPointsData pointList = new RulerPointsData();
            pointList.F[0] = StartPoint;
            pointList.F[1] = EndPoint;
            // The inverse of the load step: the points are saved relative to the bounds' top-left
            // corner. Bounds is recomputed from the live points on each call, so the offset uses
            // the original corner for both points.
            pointList.F[0].Offset(-Bounds.Left, -Bounds.Top);
            pointList.F[1].Offset(-Bounds.Left, -Bounds.Top);
            pointList.T = AspectNumeratorX;
            pointList.U = AspectDenominatorX;
            pointList.V = AspectNumeratorY;
            pointList.W = AspectDenominatorY;
            pointList.X = StartLineLength;
            pointList.Y = EndLineLength;
            pointList.Z = Precision;
            record.FB(StringTable.GetString2(236), pointList);

            XmlConverter.ApplyXmlFont(xml.Font, record);

            ButtonRecord label = new ButtonRecord();
            label.LB = Label;
            record.FB(StringTable.GetString2(403), label);
        }

        /**
         * Internal method that provides access to the XML document.
         * 
         * @return The ImGearARTRulerXML for this ruler.
         */
        internal ImGearARTRulerXML GetXml()
        {
            return xml;
        }
        internal override object GetXmlObject()
        {
            return GetXml();
        }

        /**
         * Internal method that performs the actual drawing of the ruler onto a Graphics surface.
         *
         * @param context The render context.
         * @param target The Graphics reference.
         */
        internal override void Render(RenderContext context, Graphics target)
        {
            // In this mode the ruler draws straight onto the target at its own origin, with no
            // offscreen bitmap, so Opacity is not applied on this path.
            if (context.I == RenderContext.DisplayBackgroundModes.Absolute2)
            {
                DrawRuler(context, target, new Point(), target);
            }
            else
            {
                Rectangle renderBounds = ComputeRenderBounds(context, target);
                Point renderBoundsOrigin = new Point(renderBounds.Left, renderBounds.Top);
                // When a clip rectangle is active, drawing is limited to its overlap with the
                // ruler. With no overlap nothing is drawn, which also avoids creating a bitmap of
                // zero size.
                if (context.L != -1 && context.P != null)
                {
                    Rectangle rectangle = new Rectangle(context.P.Left, context.P.Top, context.P.Width, context.P.Height);
                    if (!renderBounds.IntersectsWith(rectangle)) {
                        return;
                    }
                    renderBounds.Intersect(rectangle);
                    renderBoundsOrigin.X = renderBounds.Left;
                    renderBoundsOrigin.Y = renderBounds.Top;
                }

                // The ruler is drawn into an offscreen bitmap and composited with an alpha matrix.
                // This applies Opacity evenly, so overlapping strokes do not darken where they
                // cross.
                using (Bitmap bitmap = new Bitmap(renderBounds.Width, renderBounds.Height))
                {
                    using (Graphics graphics = Graphics.FromImage(bitmap))
                    {
                        ColorMatrix colorMatrix = new ColorMatrix();
                        // Only the alpha channel is scaled. For example, Opacity 128 gives about
                        // 0.5.
                        colorMatrix.Matrix33 = (float)Opacity / 255f;
                        ImageAttributes imageAttributes = new ImageAttributes();
                        imageAttributes.SetColorMatrix(colorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);

                        // Drawing subtracts the bitmap origin so that device coordinates land
                        // inside the offscreen bitmap. The target is passed separately and is used
                        // for text measurement.
                        DrawRuler(context, graphics, renderBoundsOrigin, target);

                        target.DrawImage(bitmap, renderBounds, 0, 0, renderBounds.Width, renderBounds.Height, GraphicsUnit.Pixel, imageAttributes);
                    }
                }
            }
        }

        private void DrawRuler(RenderContext context, Graphics graphics, Point origin, Graphics reference)
        {
            ImGearPoint startPoint = StartPoint;
            ImGearPoint endPoint = EndPoint;

            Point startDevice = ToDevicePoint(context.E, origin, startPoint);
            Point endDevice = ToDevicePoint(context.E, origin, endPoint);
            float penWidth = context.E.ScaleLength(Width);
            // Half the scaled pen width, never below 1. For example, penWidth 4 gives halfWidth 2.
            int halfWidth = (int)Math.Max(1f, (penWidth + 1f) / 2f);
            Color color = context.Q((int)byte.MaxValue, (int)Color.Red, (int)Color.Green, (int)Color.Blue);
            Pen pen = new Pen(color, penWidth);
            ImGearARTBorder.ApplyDashStyle(pen, Style);
            switch (CapStyle)
            {
                case ImGearARTCapStyle.Flat:
                    pen.StartCap = (pen.EndCap = LineCap.Flat);
                    pen.DashCap = DashCap.Flat;
                    pen.LineJoin = LineJoin.Miter;
                    break;
                case ImGearARTCapStyle.Round:
                    pen.StartCap = (pen.EndCap = LineCap.Round);
                    pen.DashCap = DashCap.Round;
                    pen.LineJoin = LineJoin.Round;
                    break;
            }

            ImGearPoint[] linePoints = new ImGearPoint[2];
            linePoints[0].X = startDevice.X;
            linePoints[0].Y = startDevice.Y;
            linePoints[1].X = endDevice.X;
            linePoints[1].Y = endDevice.Y;
            // The ends of the main segment are adjusted by halfWidth along the line before
            // drawing. The adjusted points are then reused as the anchors for the end ticks.
            ImGearPoint[] offsetPoints = ImGearARTLine.ComputeOffsetPoints(linePoints, 0.0, 0, halfWidth);
            Point[] segment = new Point[2];
            segment[0].X = offsetPoints[0].X;
            segment[0].Y = offsetPoints[0].Y;
            offsetPoints = ImGearARTLine.ComputeOffsetPoints(linePoints, 0.0, 1, halfWidth);
            segment[1].X = offsetPoints[1].X;
            segment[1].Y = offsetPoints[1].Y;

            offsetPoints[0].X = segment[0].X;
            offsetPoints[0].Y = segment[0].Y;
            offsetPoints[1].X = segment[1].X;
            offsetPoints[1].Y = segment[1].Y;

            graphics.DrawLines(pen, segment);
            // Each tick extends half its length on either side of the line. Legacy appearance
            // keeps the length in device pixels without scaling, so it stays the same size at
            // every zoom.
            int tickLength = (legacyAppearance ? StartLineLength : context.E.ScaleLength(StartLineLength)) / 2;
            ImGearPoint[] tickPoints = ImGearARTLine.ComputeOffsetPoints(offsetPoints, 1.5707963267948966, 0, tickLength);
            segment[1].X = tickPoints[0].X;
            segment[1].Y = tickPoints[0].Y;
            tickPoints = ImGearARTLine.ComputeOffsetPoints(offsetPoints, -1.5707963267948966, 0, tickLength);
            segment[0].X = tickPoints[0].X;
            segment[0].Y = tickPoints[0].Y;
            graphics.DrawLines(pen, segment);
            tickLength = (legacyAppearance ? EndLineLength : context.E.ScaleLength(EndLineLength)) / 2;
            tickPoints = ImGearARTLine.ComputeOffsetPoints(offsetPoints, 1.5707963267948966, 1, tickLength);
            segment[1].X = tickPoints[0].X;
            segment[1].Y = tickPoints[0].Y;
            tickPoints = ImGearARTLine.ComputeOffsetPoints(offsetPoints, -1.5707963267948966, 1, tickLength);
            segment[0].X = tickPoints[0].X;
            segment[0].Y = tickPoints[0].Y;
            graphics.DrawLines(pen, segment);

            if (IsLabelVisible)
            {
                ImGearPoint labelPoint = default(ImGearPoint);
                // The label anchor is chosen from the corners of the endpoint box by how the
                // endpoints are ordered, then pushed 5 units right and down so it clears the line.
                labelPoint.X = Math.Max(StartPoint.X, EndPoint.X);
                if (StartPoint.X > EndPoint.X)
                {
                    if (StartPoint.Y > EndPoint.Y) {
                        labelPoint.Y = Math.Max(StartPoint.Y, EndPoint.Y);
                    } else {
                        labelPoint.Y = Math.Max(StartPoint.Y, EndPoint.Y);
                        labelPoint.X = Math.Min(StartPoint.X, EndPoint.X);
                    }
                }
                else if (StartPoint.Y > EndPoint.Y)
                {
                    labelPoint.Y = Math.Max(StartPoint.Y, EndPoint.Y);
                    if (StartPoint.X < EndPoint.X) {
                        labelPoint.X = Math.Min(StartPoint.X, EndPoint.X);
                    }
                }
                else
                {
                    labelPoint.Y = Math.Max(StartPoint.Y, EndPoint.Y);
                }

                labelPoint.Y += 5;
                labelPoint.X += 5;

                Point labelOrigin = ToDevicePoint(context.E, origin, labelPoint);
                // The length passes the display's resolution only for absolute aspect, which
                // matches the rule in the Length property.
                double length = ComputeLength(startPoint, endPoint, (context != null && context.M == ImGearARTAspectKind.Absolute) ? context.N : null);

                StringFormat genericDefault = StringFormat.GenericDefault;
                genericDefault.Alignment = StringAlignment.Near;
                genericDefault.LineAlignment = StringAlignment.Near;
                Font font = context.E.CreateFont(xml.Font);
                SolidBrush brush = new SolidBrush(color);

                String specifier = StringTable.GetString2(2505);
                // The number of decimal places is capped at 10. A zero or negative Precision adds
                // none.
                int digits = Math.Min(Precision, 10);
                while (digits-- > 0) {     
                    specifier += StringTable.GetString2(2510);   
                }

                String label = length.ToString(specifier);
                String text = Label;
                // The first placeholder is removed from the label and the second is replaced. The
                // draw, bounds and render-bounds code all apply the same substitution, so measured
                // and drawn text stay the same.
                text = text.Replace(StringTable.GetString2(2513), "");
                text = text.Replace(StringTable.GetString2(2518), StringTable.GetString2(2523));
                label = String.Format(StringTable.GetString2(2526), label, text);

                SizeF size = new SizeF();
                // The text is measured on the real target rather than the offscreen bitmap, so its
                // size matches the device the label ends up on.
                size = reference.MeasureString(label, font);
                SizeF offset = GetLabelOffset(size, context.E.PageOrientation);
                labelOrigin.X += (int)Math.Round(offset.Width);
                labelOrigin.Y += (int)Math.Round(offset.Height);
                RectangleF labelRect = new RectangleF(0f, 0f, size.Width, size.Height);
                // The text is rendered into its own bitmap and then rotated or flipped to match
                // the page orientation. For orientations that swap axes, the width and height used
                // to draw are swapped to match.
                labelRect = HC(labelRect, reference);

                Bitmap bitmap = new Bitmap((int)labelRect.Width, (int)labelRect.Height, reference);
                Graphics labelGraphics = Graphics.FromImage(bitmap);

                float drawWidth;
                float drawHeight;
                if (ImGearPageDisplay.ZB(context.E.PageOrientation))
                {
                    drawWidth = labelRect.Height;
                    drawHeight = labelRect.Width;
                }
                else
                {
                    drawWidth = labelRect.Width;
                    drawHeight = labelRect.Height;
                }

                labelGraphics.TextRenderingHint = TextRenderingHint.AntiAlias;
                labelGraphics.DrawString(label, font, brush, 0f, 0f, genericDefault);

                RotateFlipType rotateFlip = ImGearPageDisplay.AC(context.E.PageOrientation);
                bitmap.RotateFlip(rotateFlip);

                Rectangle destRect = new Rectangle(labelOrigin.X, labelOrigin.Y, (int)drawWidth, (int)drawHeight);
                graphics.DrawImage(bitmap, destRect, 0, 0, (int)drawWidth, (int)drawHeight, GraphicsUnit.Pixel);
                labelGraphics.Dispose();
                bitmap.Dispose();
            }
        }

        private Rectangle ComputeRenderBounds(RenderContext context, Graphics graphics)
        {
            Point[] startHead = ImGearARTLine.ComputeHeadPoints(context.E, StartPoint, EndPoint, 90, StartLineLength, ImGearARTLineHeadType.SLASH);
            Point[] endHead = ImGearARTLine.ComputeHeadPoints(context.E, EndPoint, StartPoint, 90, EndLineLength, ImGearARTLineHeadType.SLASH);
            Point[] allPoints = new Point[startHead.Length + endHead.Length];

            int index = 0;
            int i = 0;
            while (i < startHead.Length)
            {
                allPoints[index++] = startHead[i];
                i++;
            }

            i = 0;
            while (i < endHead.Length)
            {
                allPoints[index++] = endHead[i];
                i++;
            }

            int left = allPoints[0].X;
            int top = allPoints[0].Y;
            int right = left, bottom = top;

            i = 1;
            while (i < allPoints.Length)
            {
                left = Math.Min(left, allPoints[i].X);
                top = Math.Min(top, allPoints[i].Y);
                right = Math.Max(right, allPoints[i].X);
                bottom = Math.Max(bottom, allPoints[i].Y);
                i++;
            }

            int margin = context.E.ScaleLength(Width) * 2;
            // The left and top edges are clamped at 0 so the offscreen bitmap never starts at a
            // negative coordinate.
            left = Math.Max(0, left - margin);
            top = Math.Max(0, top - margin);
            right += margin;
            bottom += margin;

            if (IsLabelVisible)
            {
                Font font = context.E.CreateFont(xml.Font);
                // The bounds are sized for the widest possible label, using int.MaxValue plus the
                // decimals, so the label always fits inside whatever length is shown.
                String label = int.MaxValue.ToString(System.Globalization.CultureInfo.InvariantCulture) + StringTable.GetString2(2541);
                int digits = Math.Max(0, Math.Min(Precision, 10));
                while (digits-- > 0) {  
                label += StringTable.GetString2(2510); }
                String text = Label.Replace(StringTable.GetString2(2513), "").Replace(StringTable.GetString2(2518), StringTable.GetString2(2523));
                label = String.Format(StringTable.GetString2(2526), label, text);

                SizeF sizeF = graphics.MeasureString(label, font);
                RectangleF rectangle = new RectangleF(0f, 0f, sizeF.Width, sizeF.Height);
                rectangle = HC(rectangle, graphics);

                float maxX, maxY;
                if (ImGearPageDisplay.ZB(context.E.PageOrientation))
                {
                    maxX = rectangle.Height;
                    maxY = rectangle.Width;
                }
                else
                {
                    maxX = rectangle.Width;
                    maxY = rectangle.Height;
                }

                Rectangle destRect = new Rectangle(0, 0, (int)maxX, (int)maxY);
                SizeF offset = GetLabelOffset(sizeF, context.E.PageOrientation);
                int offsetX = (int)Math.Round((double)offset.Width);
                int offsetY = (int)Math.Round((double)offset.Height);
                // The label area is added on every side because its final position depends on page
                // orientation and on which way the endpoints lie.
                left = Math.Max(0, left - destRect.Width + offsetX);
                top = Math.Max(0, top - destRect.Height + offsetY);
                right += destRect.Width + offsetX;
                bottom += destRect.Height + offsetY;
            }
            // The + 1 makes right and bottom inclusive. For example, left 10 and right 20 give a
            // width of 11.
            return new Rectangle(left, top, right - left + 1, bottom - top + 1);
        }

        private static Point ToDevicePoint(ConverterBase converter, Point origin, ImGearPoint point)
        {
            Point result = converter.T(point);
            result.X -= origin.X;
            result.Y -= origin.Y;
            return result;
        }

        /// <summary>
        /// This moves the label origin so the text extends away from the anchor in the page's
        /// displayed direction. Orientations that swap axes use the size with width and height
        /// exchanged.
        /// </summary>
        private static SizeF GetLabelOffset(SizeF size, ImGearOrientationModes orientation)
        {
            ImGearOrientationModes mode = orientation;
            switch (mode)
            {
                case ImGearOrientationModes.BOTTOM_LEFT:
                    return new SizeF(0f, 0f - size.Height);
                case ImGearOrientationModes.BOTTOM_RIGHT:
                    return new SizeF(0f - size.Width, 0f - size.Height);
                case ImGearOrientationModes.LEFT_BOTTOM:
                    return new SizeF(0f, 0f - size.Width);
                case ImGearOrientationModes.RIGHT_BOTTOM:
                    return new SizeF(0f - size.Height, 0f - size.Width);
                case ImGearOrientationModes.RIGHT_TOP:
                    return new SizeF(0f - size.Height, 0f);
                case ImGearOrientationModes.TOP_RIGHT:
                    return new SizeF(0f - size.Width, 0f);
                default:
                    return new SizeF(0f, 0f);
            }
        }

        private double ComputeLength(ImGearPoint start, ImGearPoint end, IImGearResolution resolution)
        {
            double dx;
            double dy;
            // All four aspect values at zero means no unit is set, and the length is reported in
            // raw pixels.
            if (AspectNumeratorX == 0 && AspectDenominatorX == 0 &&
                AspectNumeratorY == 0 && AspectDenominatorY == 0)
            {
                dx = Math.Abs(start.X - end.X);
                dy = Math.Abs(start.Y - end.Y);
            }
            else
            {
                // Each axis scales the pixel distance by its own numerator/denominator pair, so X
                // and Y can use different units per pixel. A zero denominator on one axis while
                // the others are non-zero yields infinity or NaN; only the all-zero case takes the
                // plain pixel path.
                dx = (double)Math.Abs(start.X - end.X) * (double)AspectNumeratorX / (double)AspectDenominatorX;
                dy = (double)Math.Abs(start.Y - end.Y) * (double)AspectNumeratorY / (double)AspectDenominatorY;
                if (resolution != null)
                {
                    ImGearResolution imGearResolution = CopyResolution(resolution);
                    // With a resolution, the distance is divided by pixels per resolution unit and
                    // then by 39.37, which treats that unit as meters. For example, 1000 pixels at
                    // 3937 pixels per meter with a 1/1 aspect gives 1000 / 3937 / 39.37 ≈ 0.00645.
                    dx *= (double)imGearResolution.XDenominator / (double)imGearResolution.XNumerator;
                    dy *= (double)imGearResolution.YDenominator / (double)imGearResolution.YNumerator;
                    dx /= 39.37;
                    dy /= 39.37;
                }
            }
            // Euclidean length of the scaled offsets. For example, dx = 3 and dy = 4 give 5.
            return Math.Sqrt(dx * dx + dy * dy);
        }

        internal override void Accept(MarkVisitor visitor, ViewSettings settings, CoordinateMapper mapper)
        {
            if (visitor != null)
                visitor.H(this, settings, mapper);
        }

        internal override void SetMarkType(ImGearARTMarkType type)
        {
            xml.Mark.Type = (int)type;
        }

        internal void ApplyMeasurementUnit(ImGearARTMeasurementUnit unit, ImGearARTAspectKind aspectKind)
        {
            // With an absolute aspect, the unit's ratio is stored directly. Otherwise it is scaled
            // through the page resolution by ScaleCalculator, so the non-absolute path needs a
            // parent group with a resolution.
            if (aspectKind == ImGearARTAspectKind.Absolute) {
                AspectNumeratorX = unit.AspectNumerator;
                AspectDenominatorX = unit.AspectDenominator;
                AspectNumeratorY = unit.AspectNumerator;
                AspectDenominatorY = unit.AspectDenominator;
                Label = unit.Abbreviation;
            } else {
                IImGearResolution resolution = ParentGroup.HB.Resolution;
                if (resolution == (IImGearResolution)null) {
                    ImGearException.ThrowError(ImGearErrorCodes.POSITION_CROSS_INVISIBLE_BORDER, StringTable.GetString2(2257));
                }
                ScaleCalculator calculator = new ScaleCalculator();
                calculator.Resolution = resolution;
                calculator.MeasurementUnit = unit;
                calculator.UpdateScale();
                AspectNumeratorX = calculator.PixelAspectX;
                AspectDenominatorX = calculator.ScaledWidth;
                AspectNumeratorY = calculator.PixelAspectY;
                AspectDenominatorY = calculator.ScaledHeight;
                Label = unit.Abbreviation;
            }
        }

        internal static ImGearResolution CopyResolution(IImGearResolution source)
        {
            ImGearResolution resolution = new ImGearResolution(source);
            // A resolution whose X and Y numerators are both zero would make the division in
            // ComputeLength produce infinity. It is replaced by 300 per inch so the label still
            // shows a finite number.
            if (resolution.XNumerator == 0 && resolution.YNumerator == 0)
            {
                resolution.XNumerator = 300;
                resolution.YNumerator = 300;
                resolution.XDenominator = resolution.YDenominator = 1;
                resolution.Units = ImGearResolutionUnits.INCH;
            }
            return resolution;
        }

        internal override ImGearARTMarkHitTest HitTest(ImGearDoublePoint point, ViewSettings settings, CoordinateMapper mapper, bool precise)
        {
            // Hit testing needs a default page holder. Without one, every point is reported as
            // outside.
            if (ImGearARTPage.defaultPageHolder != null)
            {
                return ImGearARTPage.defaultPageHolder.I(this, point, settings, mapper, precise);
            }
            return ImGearARTMarkHitTest.OUTSIDE;
        }

        /**
         * Moves the annotation by the specified X and Y offsets.
         *
         * @param offsetX The X offset.
         * @param offsetY The Y offset.
         */
        public override void Move(int offsetX, int offsetY)
        {
            MC(ImGearARTAccessRights.Move);

            xml.Bounds.X += offsetX;
            xml.Bounds.Y += offsetY;

            // The points are changed in place, which goes around the StartPoint and EndPoint
            // setters. For that reason both change notifications are raised explicitly below, and
            // only when the ruler actually moved.
            foreach (ImGearARTXMLpoint point in xml.Points)
            {
                point.X += offsetX;
                point.Y += offsetY;
            }

            if (offsetX != 0 || offsetY != 0)
            {
                OnPropertyChanged(StringTable.GetString2(1836));
                OnPropertyChanged(StringTable.GetString2(1857));
            }
        }

        /**
         * The Rotate method rotates the points of the ruler by a specified
         * amount around a specified point.
         *
         * @param center The center point of the rotation.
         * @param rotationAngle The amount by which to rotate the ruler.
         */
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // Each point goes through its setter, so a Resize right is checked and a change
            // notification is raised for each point that moves.
            StartPoint = NC(center, XmlConverter.FromXmlPoint(xml.Points[0]), rotationAngle);
            EndPoint = NC(center, XmlConverter.FromXmlPoint(xml.Points[1]), rotationAngle);
        }

        /**
         * The Flip method flips the points of the ruler around a specified
         * center point by a specified direction.
         *
         * @param center The center point of the flip.
         * @param flipMode The direction by which to flip the ruler.
         */
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            StartPoint = PC(center, XmlConverter.FromXmlPoint(xml.Points[0]), flipMode);
            EndPoint = PC(center, XmlConverter.FromXmlPoint(xml.Points[1]), flipMode);
        }

        /**
         * The GetRenderBounds method retrieves the rendered bounding rectangle for the ruler.
         *
         * @param pageDisplay The IImGearPageDisplay representing the rendering surface.
         */
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            MarkGeometry geometry = new MarkGeometry(pageDisplay);
            // Flat caps are added here on purpose, and the actual cap style is applied with the
            // line heads below.
            geometry.AddCapPoints(StartPoint, EndPoint, this.Width, ImGearARTCapStyle.Flat);
            geometry.AddCapPoints(EndPoint, StartPoint, this.Width, ImGearARTCapStyle.Flat);
            ImGearARTJoinStyle lineJoinStyle = 
                (this.CapStyle == ImGearARTCapStyle.Round) ? ImGearARTJoinStyle.Round : ImGearARTJoinStyle.Miter;
            geometry.AddLineHeadPoints(StartPoint, EndPoint, ImGearARTLineHeadType.SLASH, this.StartLineLength, 90, this.Width, this.CapStyle, lineJoinStyle);
            geometry.AddLineHeadPoints(EndPoint, StartPoint, ImGearARTLineHeadType.SLASH, this.EndLineLength, 90, this.Width, this.CapStyle, lineJoinStyle);
            if (IsLabelVisible)
            {
                ImGearPoint labelTopLeft = new ImGearPoint(5, 5);
                if (this.StartPoint.Y > this.EndPoint.Y)
                {
                    labelTopLeft.X = labelTopLeft.X + this.StartPoint.X;
                    labelTopLeft.Y = labelTopLeft.Y + this.StartPoint.Y;
                }
                else
                {
                    labelTopLeft.X = labelTopLeft.X + this.EndPoint.X;
                    labelTopLeft.Y = labelTopLeft.Y + this.EndPoint.Y;
                }

                IImGearResolution pageResolution = null;
                if (pageDisplay != null && (pageDisplay.ARTPage as ImGearARTPage) != null && (pageDisplay.ARTPage as ImGearARTPage).AspectKind == ImGearARTAspectKind.Absolute && pageDisplay.Page != null)
                {
                    pageResolution = pageDisplay.Page.DIB.ImageResolution;
                }
                double distance = ComputeLength(StartPoint, EndPoint, pageResolution);
                geometry.AddTextPoints(labelTopLeft, distance, this.xml.Font, this.Precision, StringTable.GetString2(2523) + this.Label.Replace(StringTable.GetString2(2513), "").Replace(StringTable.GetString2(2518), StringTable.GetString2(2523)));
            }
            // Selection handles lie outside the drawn stroke, so they are included so that redraw
            // areas cover them.
            geometry.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);
            return geometry.GetBounds();
        }

#pragma warning disable CA1062
        internal override void SyncBounds()
        {
            if (this.xml != null)
            {
                // Stored bounds are refreshed from the endpoints, because the setters only update
                // the points.
                this.xml.Bounds = XmlConverter.ToXmlRectangle(this.Bounds);
            }
            if (this.xml != null && this.xml.Mark != null)
            {
                this.xml.Mark.UserData = CC();
                GC(this.xml.Mark);
            }
        }
#pragma warning disable CA1062
        internal override void RestoreState(LoadContext context)
        {
            // This is cleared first so that state from an earlier load does not remain when no
            // user data is present.
            J = null;

            if (this.xml != null && this.xml.Mark != null && this.xml.Mark.UserData != null)
            {
                // An empty user data block is skipped, and only a non-empty one is decoded back
                // into state.
                if (this.xml.Mark.UserData.Length > 0)
                {
                    DC(this.xml.Mark.UserData);
                    EC(this.xml.Mark);
                }
            }
        }
    }
}
