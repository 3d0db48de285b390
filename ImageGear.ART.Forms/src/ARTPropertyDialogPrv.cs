/*
 * Copies color and opacity values picked in a property dialog onto annotation marks, where each
 * mark type keeps the matching value in a different property. Every method switches on Mark.Type,
 * casts the mark to the class for that type and writes one property, and a type with no case in a
 * switch is left untouched. Colors are rebuilt as new ImGearRGBQuad values from the red, green and
 * blue channels only, so the alpha of the incoming Color is not carried over. The methods are
 * static, share no state and may be called in any order.
 */
using System.Drawing;
using ImageGear.Core;

namespace ImageGear.ART.Forms
{
    internal class ARTPropertyDialogPrv
    {
        /// <summary>
        /// Sets the first color. Button, hot spot, highlighter, redaction, note and the filled
        /// shapes get it as their fill. Rectangle, ellipse, polygon, text, rich text, popup text
        /// and the hollow shapes get it as their border. Lines, arrows, polylines, free lines,
        /// curves, rulers, protractor and point get it as their Color. Callout, stamp, typed,
        /// pin-up and text-from-file marks get it as their text color.
        /// </summary>
        public static void SetMarkColor1(ImGearARTMark Mark, Color Color)
        {
            // Each cast relies on Mark.Type naming the mark's actual class, and a mismatch makes
            // the cast throw InvalidCastException. A null Mark throws when Type is read.
            switch (Mark.Type)
            {
                case ImGearARTMarkType.ART_MARK_TYPE_BUTTON: ((ImGearARTButton)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOT_SPOT: ((ImGearARTHotSpot)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                // Rectangle, ellipse, polygon and the text-like marks hold their border color on a
                // nested Border object, while the hollow variants expose BorderColor directly, so
                // both forms appear in this switch.
                case ImGearARTMarkType.ART_MARK_TYPE_RECTANGLE: ((ImGearARTRectangle)Mark).Border.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_FILLED_RECTANGLE: ((ImGearARTFilledRectangle)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOLLOW_RECTANGLE: ((ImGearARTHollowRectangle)Mark).BorderColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_HIGHLIGHTER: ((ImGearARTHighlighter)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_REDACTION: ((ImGearARTRedaction)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_ELLIPSE: ((ImGearARTEllipse)Mark).Border.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_FILLED_ELLIPSE: ((ImGearARTFilledEllipse)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOLLOW_ELLIPSE: ((ImGearARTHollowEllipse)Mark).BorderColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_LINE: ((ImGearARTLine)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_ARROW: ((ImGearARTArrow)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYLINE: ((ImGearARTPolyline)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_FREELINE: ((ImGearARTFreeLine)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYGON: ((ImGearARTPolygon)Mark).Border.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_FILLED_POLYGON: ((ImGearARTFilledPolygon)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOLLOW_POLYGON: ((ImGearARTHollowPolygon)Mark).BorderColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT: ((ImGearARTText)Mark).Border.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT_CALLOUT: ((ImGearARTTextCallout)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_NOTE: ((ImGearARTNote)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT_FROM_FILE: ((ImGearARTTextFromFile)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT_STAMP: ((ImGearARTTextStamp)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_TYPED_TEXT: ((ImGearARTTypedText)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_PIN_UP_TEXT: ((ImGearARTPinUpText)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_RULER: ((ImGearARTRuler)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYRULER: ((ImGearARTPolyRuler)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_PROTRACTOR: ((ImGearARTProtractor)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_RICH_TEXT: ((ImGearARTRichText)Mark).Border.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POINT: ((ImGearARTPoint)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_CURVE: ((ImGearARTCurve)Mark).Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POPUP_TEXT: ((ImGearARTPopupText)Mark).Border.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
            }
        }

        /// <summary>
        /// Sets the second color. Button and note get it as their text color. Rectangle, ellipse,
        /// polygon, text, rich text and popup text get it as their fill. Line and polyline get it
        /// as HeadFillColor, and pin-up text gets it as its pin color. Other types ignore it.
        /// </summary>
        public static void SetMarkColor2(ImGearARTMark Mark, Color Color)
        {
            switch (Mark.Type)
            {
                case ImGearARTMarkType.ART_MARK_TYPE_BUTTON: ((ImGearARTButton)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_RECTANGLE: ((ImGearARTRectangle)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_ELLIPSE: ((ImGearARTEllipse)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                // For line and polyline marks this value goes to HeadFillColor, not to the Color
                // written by the first setter, so the two colors can differ.
                case ImGearARTMarkType.ART_MARK_TYPE_LINE: ((ImGearARTLine)Mark).HeadFillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYLINE: ((ImGearARTPolyline)Mark).HeadFillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYGON: ((ImGearARTPolygon)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT: ((ImGearARTText)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_NOTE: ((ImGearARTNote)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_PIN_UP_TEXT: ((ImGearARTPinUpText)Mark).PinColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_RICH_TEXT: ((ImGearARTRichText)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POPUP_TEXT: ((ImGearARTPopupText)Mark).FillColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
            }
        }

        /// <summary>
        /// Sets the third color, the text color, and only for text and popup text marks. For these
        /// two marks it is separate from the border and fill written by the first two setters.
        /// </summary>
        public static void SetMarkColor3(ImGearARTMark Mark, Color Color)
        {
            switch (Mark.Type)
            {
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT: ((ImGearARTText)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_POPUP_TEXT: ((ImGearARTPopupText)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
            }
        }

        /// <summary>
        /// Sets the pin color of a text mark through its nested Pin object, and any other mark type
        /// is ignored.
        /// </summary>
        public static void SetMarkColor4(ImGearARTMark Mark, Color Color)
        {
            switch (Mark.Type)
            {
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT: ((ImGearARTText)Mark).Pin.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
            }
        }
        
        /// <summary>
        /// Sets the callout line color, reached through Callout.Line, for text and text-callout
        /// marks. For a text-callout mark this is separate from the TextColor that the first color
        /// setter writes.
        /// </summary>
        public static void SetMarkCalloutColor(ImGearARTMark Mark, Color Color)
        {
            switch (Mark.Type)
            {
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT: ((ImGearARTText)Mark).Callout.Line.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT_CALLOUT: ((ImGearARTTextCallout)Mark).Callout.Line.Color = new ImGearRGBQuad(Color.R, Color.G, Color.B); break;
            }
        }

        /// <summary>
        /// Marks with an Opacity property take the number as given. Filled and hollow rectangles,
        /// ellipses and polygons, arrows and free lines have only a Highlight flag, which this
        /// method sets from the number instead. Types with no case, such as note, highlighter or
        /// redaction, are unchanged.
        /// </summary>
        public static void SetMarkOpacity(ImGearARTMark Mark, int Opacity)
        {
            switch (Mark.Type)
            {
                case ImGearARTMarkType.ART_MARK_TYPE_BUTTON: ((ImGearARTButton)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOT_SPOT: ((ImGearARTHotSpot)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_RECTANGLE: ((ImGearARTRectangle)Mark).Opacity = Opacity; break;
                // A dialog value of 0 turns Highlight on, and any other value, for example 128 or
                // 255, turns it off. No range check is made on Opacity.
                case ImGearARTMarkType.ART_MARK_TYPE_FILLED_RECTANGLE: ((ImGearARTFilledRectangle)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOLLOW_RECTANGLE: ((ImGearARTHollowRectangle)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_ELLIPSE: ((ImGearARTEllipse)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_FILLED_ELLIPSE: ((ImGearARTFilledEllipse)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOLLOW_ELLIPSE: ((ImGearARTHollowEllipse)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_LINE: ((ImGearARTLine)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_ARROW: ((ImGearARTArrow)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYLINE: ((ImGearARTPolyline)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_FREELINE: ((ImGearARTFreeLine)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYGON: ((ImGearARTPolygon)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_FILLED_POLYGON: ((ImGearARTFilledPolygon)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_HOLLOW_POLYGON: ((ImGearARTHollowPolygon)Mark).Highlight = Opacity == 0; break;
                case ImGearARTMarkType.ART_MARK_TYPE_TEXT: ((ImGearARTText)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_RULER: ((ImGearARTRuler)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_POLYRULER: ((ImGearARTPolyRuler)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_PROTRACTOR: ((ImGearARTProtractor)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_RICH_TEXT: ((ImGearARTRichText)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_POINT: ((ImGearARTPoint)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_CURVE: ((ImGearARTCurve)Mark).Opacity = Opacity; break;
                case ImGearARTMarkType.ART_MARK_TYPE_POPUP_TEXT: ((ImGearARTPopupText)Mark).Opacity = Opacity; break;
            }
        }
    }
}
