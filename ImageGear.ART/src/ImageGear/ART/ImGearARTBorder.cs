using ImageGear.ART.XML;
using ImageGear.Core;
using System.Drawing;
using System.Drawing.Drawing2D;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// Holds a border as a shared XML line record; marks that receive this object reference the
    /// same record.
    /// </summary>
    public class ImGearARTBorder
    {
        internal ImGearARTXMLline xmlLine;

        internal ImGearARTBorder(ImGearARTXMLline xml)
        {
            this.xmlLine = xml;
        }

        /// <summary>
        /// Constructs an ImGearARTBorder object initialized to specified width and color.
        /// </summary>
        /// <param name="color">An IImGearRGBQuad that specifies the border color.</param>
        /// <param name="width">An integer that specifies the border width.</param>
        /// 
        public ImGearARTBorder(IImGearRGBQuad color, int width)
        {
            // Style 0 is stored for the two-argument form, which ApplyPenStyle draws as solid
            // unless 0 maps to another named style.
            this.xmlLine = ArtXmlConverter.LineXmlFromStyle(width, 0, color);
        }

        /// <summary>
        /// Constructs an ImGearARTBorder object initialized to specified width, style, and color.
        /// </summary>
        /// <param name="color">An IImGearRGBQuad that specifies the border color.</param>
        /// <param name="width">An integer that specifies the border width.</param>
        /// <param name="style">An integer that specifies the border style</param>
        /// 
        public ImGearARTBorder(IImGearRGBQuad color, int width, ImGearARTPenStyle style)
        {
            this.xmlLine = ArtXmlConverter.LineXmlFromStyle(width, (int)style, color);
        }



        /// <summary>
        /// Gets or sets a value indicating the width of the outline.
        /// </summary>
        public int Width
        {
            get { return this.xmlLine.Width; }
            set { this.xmlLine.Width = value; }
        }

        /// <summary>
        /// Gets or sets a value indicating the style of the outline.
        /// </summary>
        public ImGearARTPenStyle Style
        {
            get { return (ImGearARTPenStyle)this.xmlLine.Style; }
            set { this.xmlLine.Style = (int)value; }
        }

        /// <summary>
        /// Gets or sets the RGB values for the color of the outline.
        /// </summary>
        public IImGearRGBQuad Color
        {
            get { return ArtXmlConverter.RgbFromXml(this.xmlLine.Color); }
            set { this.xmlLine.Color = ArtXmlConverter.RgbXmlFromQuad(value); }
        }




        /// <summary>
        /// Maps stored pen styles to GDI+ dashes; unknown or solid styles fall to a solid pen.
        /// </summary>
        internal static void ApplyPenStyle(Pen pen, ImGearARTPenStyle style)
        {
            switch (style)
            {
                case ImGearARTPenStyle.DASH:

                    pen.DashStyle = DashStyle.Dash;

                    break;

                case ImGearARTPenStyle.DASHDOT:

                    pen.DashStyle = DashStyle.DashDot;

                    break;

                case ImGearARTPenStyle.DASHDOTDOT:

                    pen.DashStyle = DashStyle.DashDotDot;
                    break;

                case ImGearARTPenStyle.DOT:

                    pen.DashStyle = DashStyle.Dot;

                    break;

                case ImGearARTPenStyle.PDFDASH1:

                    // Custom dash lengths are multiples of the pen width in GDI+, so wider borders
                    // get proportionally longer dashes and gaps.
                    pen.DashStyle = DashStyle.Custom;
                    float[] pdfDashPattern1 = new float[2];

                    pdfDashPattern1[0] = 2;
                    pdfDashPattern1[1] = 2;

                    pen.DashPattern = pdfDashPattern1;

                    break;

                case ImGearARTPenStyle.PDFDASH2:
                    pen.DashStyle = DashStyle.Custom;

                    float[] pdfDashPattern2 = new float[2];

                    pdfDashPattern2[0] = 3;
                    pdfDashPattern2[1] = 3;

                    pen.DashPattern = pdfDashPattern2;

                    break;

                case ImGearARTPenStyle.PDFDASH3:
                    pen.DashStyle = DashStyle.Custom;

                    float[] pdfDashPattern3 = new float[2];

                    pdfDashPattern3[0] = 4;
                    pdfDashPattern3[1] = 4;

                    pen.DashPattern = pdfDashPattern3;
                    break;

                case ImGearARTPenStyle.PDFDASH4:
                    pen.DashStyle = DashStyle.Custom;

                    // Four entries alternate dash and gap, giving a long-short pattern: dash 4,
                    // gap 3, dash 2, gap 3.
                    float[] pdfDashPattern4 = new float[4];

                    pdfDashPattern4[0] = 4;
                    pdfDashPattern4[1] = 3;
                    pdfDashPattern4[2] = 2;
                    pdfDashPattern4[3] = 3;

                    pen.DashPattern = pdfDashPattern4;
                    break;

                case ImGearARTPenStyle.PDFDASH5:
                    pen.DashStyle = DashStyle.Custom;

                    float[] pdfDashPattern5 = new float[4];

                    pdfDashPattern5[0] = 4;
                    pdfDashPattern5[1] = 3;
                    pdfDashPattern5[2] = 16;
                    pdfDashPattern5[3] = 3;

                    pen.DashPattern = pdfDashPattern5;
                    break;

                case ImGearARTPenStyle.PDFDASH6:
                    pen.DashStyle = DashStyle.Custom;

                    float[] pdfDashPattern6 = new float[4];

                    pdfDashPattern6[0] = 8;
                    pdfDashPattern6[1] = 4;
                    pdfDashPattern6[2] = 4;
                    pdfDashPattern6[3] = 4;

                    pen.DashPattern = pdfDashPattern6;
                    break;


                default:

                    pen.DashStyle = DashStyle.Solid;

                    break;
            }
        }
    }
}
