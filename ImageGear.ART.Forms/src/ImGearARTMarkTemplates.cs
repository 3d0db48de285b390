using System;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Display;

namespace ImageGear.ART.Forms
{
    /// <summary>
    /// Specifies settings for all types of ART markups included in ImageGear ART processing loop.
    /// </summary>
    /// <remarks>
    /// Processing loop is executed each time you use <see cref="ImGearARTProcessor"/> to create mark on a page. When starting a new drawing, processor uses settings specified in <see cref="ImGearARTMarkTemplates"/> to initialize the new mark.
    /// </remarks>
    public class ImGearARTMarkTemplates
    {
        #region Constructors
        /// <summary>
        /// Initializes a new instance of the ImGearARTMarkTemplates class that contains settings for all types of ART markups.
        /// </summary>
        public ImGearARTMarkTemplates()
        {
            // The fill style value is shared by every mark type below that takes one. Popup text
            // always uses 255.
            int fillStyle = ImGearART.IsLegacyAppearanceModeEnabled ? 230 : 127;
            int pointSize = 1;
            string fontName = "Arial";
            float fontSize = 11.25f;
            ImGearARTFontStyles fontStyle = ImGearARTFontStyles.FontStyleRegular;
            ImGearRGBQuad background;
            ImGearRGBQuad foreground;
            ImGearRGBQuad border;
            ImGearRectangle rect;

            //TEXT
            background = new ImGearRGBQuad(255, 255, 0);
            border = new ImGearRGBQuad(0, 0, 0);
            foreground = new ImGearRGBQuad(0, 0, 0);
            // One empty rectangle is shared by all templates. Controllers set the real bounds on a
            // clone of the template.
            rect = new ImGearRectangle();
            Text = new ImGearARTText(rect, "", foreground, ImGearARTTextType.Unicode, -1, background, new ImGearARTBorder(border, 1, ImGearARTPenStyle.PenStyleSolid), false, fillStyle, fontName, fontSize, fontStyle);
            PopupText = new ImGearARTPopupText(rect, "", foreground, ImGearARTTextType.Unicode, -1, background, new ImGearARTBorder(border, 1, ImGearARTPenStyle.PenStyleSolid), false, 255, fontName, fontSize, fontStyle);

            //PINUPTEXT
            PinUp = new ImGearARTPinUpText(rect, "Pin Label", foreground);

            //NOTE
            background = new ImGearRGBQuad(255, 255, 0);
            Note = new ImGearARTNote(rect, string.Empty, foreground, background, fontName, fontSize, fontStyle);

            //TEXTCALLOUT
            background = new ImGearRGBQuad(255, 255, 0);
            border = new ImGearRGBQuad(0, 0, 0);
            Callout = new ImGearARTTextCallout(rect, string.Empty, foreground, fontName, fontSize, fontStyle);

            //STAMP
            Stamp = new ImGearARTTextStamp(rect, DateTime.Now.ToString(), foreground, fontName, fontSize, fontStyle);

            //TYPEDTEXT
            TypedText = new ImGearARTTypedText(rect, string.Empty, foreground, fontName, fontSize, fontStyle);

            //TEXTFROMFILE 
            TextFromFile = new ImGearARTTextFromFile(rect, "Text From File", foreground, fontName, fontSize, fontStyle);

            // RichText
            background = new ImGearRGBQuad(255, 255, 0);
            border = new ImGearRGBQuad(0, 0, 0);
            RichText = new ImGearARTRichText(rect, string.Empty, background, new ImGearARTBorder(border, 1, ImGearARTPenStyle.PenStyleSolid), fillStyle);

            //Encryption
            Encryption = new ImGearARTEncryption(rect, "PASSWORD");

            //RECTANGLE
            background = new ImGearRGBQuad(255, 0, 0);
            border = new ImGearRGBQuad(0, 0, 0);
            Rectangle = new ImGearARTRectangle(rect, background, border, ImGearARTPenStyle.PenStyleSolid, pointSize, fillStyle);

            //FILLEDRECTANGLE
            FilledRectangle = new ImGearARTFilledRectangle(rect, background);

            //HOLLOWRECTANGLE
            HollowRectangle = new ImGearARTHollowRectangle(rect, border, pointSize + 1, false);

            //HIGHLIGHT
            background = new ImGearRGBQuad(255, 255, 0);
            Highlight = new ImGearARTHighlighter(rect, background);

            //REDACTION
            background = new ImGearRGBQuad(0, 0, 0);
            Redaction = new ImGearARTRedaction(rect, background);

            // BUTTON
            Button = new ImGearARTButton(rect, "Button");

            // AUDIO
            Audio = new ImGearARTAudio(rect, string.Empty);

            // HOTSPOT
            background = new ImGearRGBQuad(255, 0, 0);

            HotSpot = new ImGearARTHotSpot(rect, background, fillStyle);

            //ELLIPSE
            background = new ImGearRGBQuad(255, 255, 0);
            border = new ImGearRGBQuad(0, 0, 0);
            Ellipse = new ImGearARTEllipse(rect, background, border, ImGearARTPenStyle.PenStyleSolid, pointSize, fillStyle);

            //FILLEDELLIPSE
            FilledEllipse = new ImGearARTFilledEllipse(rect, background);

            //HOLLOWELLIPSE
            HollowEllipse = new ImGearARTHollowEllipse(rect, border, pointSize + 1, false);

            //LINE
            foreground = new ImGearRGBQuad(255, 0, 255);
            Line = new ImGearARTLine(new ImGearPoint(), new ImGearPoint(), foreground, ImGearARTPenStyle.PenStyleSolid, pointSize, fillStyle);

            //ARROW
            Arrow = new ImGearARTArrow(new ImGearPoint(), new ImGearPoint(), foreground, pointSize, false);

            //POLYGON
            background = new ImGearRGBQuad(0, 0, 255);
            border = new ImGearRGBQuad(0, 0, 0);
            // Both elements are default points, and this one array is shared by the polygon,
            // polyline, curve, point, freehand, ruler and protractor templates. It needs at least
            // two elements because the ruler reads index 1.
            ImGearPoint[] points = new ImGearPoint[2];
            Polygon = new ImGearARTPolygon(points, background, border, ImGearARTPenStyle.PenStyleSolid, pointSize, fillStyle);

            //FILLEDPOLYGON
            FilledPolygon = new ImGearARTFilledPolygon(points, background);

            //HOLLOWPOLYGON
            HollowPolygon = new ImGearARTHollowPolygon(points, border, pointSize + 1, false);

            //POLYLINE
            foreground = new ImGearRGBQuad(0, 255, 0);
            Polyline = new ImGearARTPolyline(points, foreground, ImGearARTPenStyle.PenStyleSolid, pointSize, fillStyle);

            //POLYRULER
            foreground = new ImGearRGBQuad(255, 255, 0);
            PolyRuler = new ImGearARTPolyRuler(points, foreground);

            //CURVE
            foreground = new ImGearRGBQuad(255, 255, 255);
            Curve = new ImGearARTCurve(points, foreground, ImGearARTPenStyle.PenStyleSolid, pointSize, 0.6f, fillStyle);

            foreground = new ImGearRGBQuad(128, 0, 0);
            // The point template uses the last element of the shared array.
            Point = new ImGearARTPoint(points[points.Length - 1], foreground, pointSize, fillStyle);

            foreground = new ImGearRGBQuad(0, 255, 255);
            Freehand = new ImGearARTPolyline(points, foreground, ImGearARTPenStyle.PenStyleSolid, pointSize, fillStyle);

            //IMAGE
            Image = new ImGearARTImage(rect);
            ImageEmbedded = new ImGearARTImageEmb(rect);
            ImageReference = new ImGearARTImageRef(rect);

            // RULER
            foreground = new ImGearRGBQuad(255, 255, 0);
            Ruler = new ImGearARTRuler(points[0], points[1], foreground);

            // PROTRACTOR
            foreground = new ImGearRGBQuad(255, 0, 0);
            // The protractor's second and third points are the same default point. The real
            // geometry comes from the user's drag.
            Protractor = new ImGearARTProtractor(points[0], points[1], points[1], foreground);
            Protractor.ArcRadius = 20;
        }
        #endregion
        #region Public Methods
        // Text Mark
        /// <summary>
        /// Gets or sets default text mark settings.
        /// </summary>
        public ImGearARTText Text { get; set; }

        /// <summary>
        /// Gets or sets default rich text mark settings.
        /// </summary>
        public ImGearARTRichText RichText { get; set; }

        // TextCallout
        /// <summary>
        /// Gets or sets default text callout mark settings.
        /// </summary>
        public ImGearARTTextCallout Callout { get; set; }

        /// <summary>
        /// Gets or sets default pin-up text callout mark settings.
        /// </summary>
        public ImGearARTPinUpText PinUp { get; set; }

        // TypedText
        /// <summary>
        /// Gets or sets default typed text mark settings.
        /// </summary>
        public ImGearARTTypedText TypedText { get; set; }

        // Stamp
        /// <summary>
        /// Gets or sets default stamp mark settings.
        /// </summary>
        public ImGearARTTextStamp Stamp { get; set; }

        /// <summary>
        /// Gets or sets default text from file mark settings.
        /// </summary>
        public ImGearARTTextFromFile TextFromFile { get; set; }

        /// <summary>
        /// Gets or sets default note mark settings.
        /// </summary>
        public ImGearARTNote Note { get; set; }

        // Rectangle
        /// <summary>
        /// Gets or sets default rectangle mark settings.
        /// </summary>
        public ImGearARTRectangle Rectangle { get; set; }

        /// <summary>
        /// Gets or sets default highlighter mark settings.
        /// </summary>
        public ImGearARTHighlighter Highlight { get; set; }

        /// <summary>
        /// Gets or sets default redaction mark settings.
        /// </summary>
        public ImGearARTRedaction Redaction { get; set; }

        /// <summary>
        /// Gets or sets default filled rectangle mark settings.
        /// </summary>
        public ImGearARTFilledRectangle FilledRectangle { get; set; }

        /// <summary>
        /// Gets or sets default hollow rectangle mark settings.
        /// </summary>
        public ImGearARTHollowRectangle HollowRectangle { get; set; }

        // All ellipse types
        /// <summary>
        /// Gets or sets default ellipse mark settings.
        /// </summary>
        public ImGearARTEllipse Ellipse { get; set; }

        /// <summary>
        /// Gets or sets default filled ellipse mark settings.
        /// </summary>
        public ImGearARTFilledEllipse FilledEllipse { get; set; }

        /// <summary>
        /// Gets or sets default hollow ellipse mark settings.
        /// </summary>
        public ImGearARTHollowEllipse HollowEllipse { get; set; }

        // AUDIO
        /// <summary>
        /// Gets or sets default audio mark settings.
        /// </summary>
        public ImGearARTAudio Audio { get; set; }

        // HOTSPOT
        /// <summary>
        /// Gets or sets default hot spot mark settings.
        /// </summary>
        public ImGearARTHotSpot HotSpot { get; set; }

        // BUTTON
        /// <summary>
        /// Gets or sets default button mark settings.
        /// </summary>
        public ImGearARTButton Button { get; set; }

        // Encryption
        /// <summary>
        /// Gets or sets default encryption mark settings.
        /// </summary>
        public ImGearARTEncryption Encryption { get; set; }

        // LINES
        /// <summary>
        /// Gets or sets default line mark settings.
        /// </summary>
        public ImGearARTLine Line { get; set; }

        /// <summary>
        /// Gets or sets default arrow mark settings.
        /// </summary>
        public ImGearARTArrow Arrow { get; set; }

        /// <summary>
        /// Gets or sets default polygon mark settings.
        /// </summary>
        public ImGearARTPolygon Polygon { get; set; }

        /// <summary>
        /// Gets or sets default filled polygon mark settings.
        /// </summary>
        public ImGearARTFilledPolygon FilledPolygon { get; set; }

        /// <summary>
        /// Gets or sets default hollow polygon mark settings.
        /// </summary>
        public ImGearARTHollowPolygon HollowPolygon { get; set; }

        /// <summary>
        /// Gets or sets default polyline mark settings.
        /// </summary>
        public ImGearARTPolyline Polyline { get; set; }

        /// <summary>
        /// Gets or sets default polyruler mark settings.
        /// </summary>
        public ImGearARTPolyRuler PolyRuler { get; set; }

        /// <summary>
        /// Gets or sets default curve mark settings.
        /// </summary>
        public ImGearARTCurve Curve { get; set; }

        // POINT
        /// <summary>
        /// Gets or sets default point mark settings.
        /// </summary>
        public ImGearARTPoint Point { get; set; }

        // FREEHAND
        /// <summary>
        /// Gets or sets default freehand mark settings.
        /// </summary>
        public ImGearARTPolyline Freehand { get; set; }

        // IMAGE
        /// <summary>
        /// Gets or sets default image mark settings.
        /// </summary>
        public ImGearARTImage Image { get; set; }

        /// <summary>
        /// Gets or sets default image reference mark settings.
        /// </summary>
        public ImGearARTImageRef ImageReference { get; set; }

        /// <summary>
        /// Gets or sets default embedded image mark settings.
        /// </summary>
        public ImGearARTImageEmb ImageEmbedded { get; set; }

        // Ruler
        /// <summary>
        /// Gets or sets default ruler mark settings.
        /// </summary>
        public ImGearARTRuler Ruler { get; set; }

        // Protractor
        /// <summary>
        /// Gets or sets default protractor mark settings.
        /// </summary>
        public ImGearARTProtractor Protractor { get; set; }

        // PopupText
        /// <summary>
        /// Gets or sets default popup text mark settings.
        /// </summary>
        public ImGearARTPopupText PopupText { get; set; }

        #endregion 
    }
}
