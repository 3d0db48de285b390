/*
 * Static helpers that copy a color or an opacity chosen in a property dialog onto the matching
 * property of an ART mark. Each method switches on Mark.Type and casts the mark to its concrete
 * class, so the cast depends on Type matching the object's real class. Each color method fills a
 * different slot, and the slot's property differs by mark kind. Colors are rebuilt from R, G and B
 * only, so the alpha of the System.Drawing.Color is dropped. A mark type with no case is left
 * unchanged and raises no error, and a null Mark fails at the first read of Type.
 */
using System;

using ImageGear.Core;

namespace ImageGear.ART.Forms
{
	internal class ARTPropertyDialogPrv
	{
		/// <summary>
		/// Sets a mark's first color. Button, hotspot, the filled shapes, highlighter, redaction
		/// and note take it as fill. The combined rectangle, ellipse, polygon, text and rich text
		/// take it as Border.Color, and hollow shapes as BorderColor. Lines, arrows, curves,
		/// points, ruler and protractor take it as Color, and callout and the other text-like marks
		/// as TextColor.
		/// </summary>
		public static void SetMarkColor1( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			// Any mark type not named below falls out of the switch without change.
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.BUTTON: 
					((ImGearARTButton)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.HOTSPOT: 
					((ImGearARTHotSpot)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				// For RECTANGLE the first color goes to the border. Its fill is set by
				// SetMarkColor2, and ELLIPSE, POLYGON, TEXT and RICH_TEXT follow the same split.
				case ImGearARTMarkType.RECTANGLE : 
					((ImGearARTRectangle)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.FILLED_RECTANGLE : 
					((ImGearARTFilledRectangle)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.HOLLOW_RECTANGLE : 
					((ImGearARTHollowRectangle)Mark).BorderColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.HIGHLIGHTER : 
					((ImGearARTHighlighter)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.REDACTION : 
					((ImGearARTRedaction)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.ELLIPSE : 
					((ImGearARTEllipse)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.FILLED_ELLIPSE : 
					((ImGearARTFilledEllipse)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.HOLLOW_ELLIPSE : 
					((ImGearARTHollowEllipse)Mark).BorderColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.LINE : 
					((ImGearARTLine)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.ARROW : 
					((ImGearARTArrow)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.POLYLINE : 
					((ImGearARTPolyline)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.FREEHAND_LINE : 
					((ImGearARTFreeLine)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.POLYGON : 
					((ImGearARTPolygon)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.FILLED_POLYGON : 
					((ImGearARTFilledPolygon)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.HOLLOW_POLYGON : 
					((ImGearARTHollowPolygon)Mark).BorderColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.TEXT : 
					((ImGearARTText)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				// A callout's first color is its text. Its leader line is colored only through
				// SetMarkCalloutColor.
				case ImGearARTMarkType.CALLOUT: 
					((ImGearARTTextCallout)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); 
					break;
				case ImGearARTMarkType.ATTACH_A_NOTE : 
					((ImGearARTNote)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				// TEXT_FROM_FILE, TEXT_STAMP, TYPED_TEXT and PIN_UP_TEXT all take the first color
				// as text. For PIN_UP_TEXT the pin is colored by SetMarkColor2.
				case ImGearARTMarkType.TEXT_FROM_FILE : 
					((ImGearARTTextFromFile)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.TEXT_STAMP : 
					((ImGearARTTextStamp)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.TYPED_TEXT : 
					((ImGearARTTypedText)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break;
				case ImGearARTMarkType.PIN_UP_TEXT: 
					((ImGearARTPinUpText)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); 
					break;
				case ImGearARTMarkType.RULER : 
					((ImGearARTRuler)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.PROTRACTOR : 
					((ImGearARTProtractor)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.RICH_TEXT : 
					((ImGearARTRichText)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.POINT : 
					((ImGearARTPoint)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.CURVE : 
					((ImGearARTCurve)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}

		/// <summary>
		/// Sets a mark's second color. This is the fill for marks whose first color was a border,
		/// the button's text, the head fill of LINE and POLYLINE, the note's text and the pin of
		/// PIN_UP_TEXT.
		/// </summary>
		public static void SetMarkColor2( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.BUTTON: 
					((ImGearARTButton)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.RECTANGLE : 
					((ImGearARTRectangle)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.ELLIPSE : 
					((ImGearARTEllipse)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				// ARROW has no head-fill case here. It is listed among the no-op types below, so
				// only LINE and POLYLINE get a second color at their ends.
				case ImGearARTMarkType.LINE : 
					((ImGearARTLine)Mark).HeadFillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.POLYLINE : 
					((ImGearARTPolyline)Mark).HeadFillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.POLYGON : 
					((ImGearARTPolygon)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.TEXT :
					((ImGearARTText)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.ATTACH_A_NOTE : 
					((ImGearARTNote)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.PIN_UP_TEXT: 
					((ImGearARTPinUpText)Mark).PinColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); 
					break;
				case ImGearARTMarkType.RICH_TEXT : 
					((ImGearARTRichText)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				// These single-color types are named but do nothing, so a second color leaves them
				// as they were. Unlisted types such as HOTSPOT or CALLOUT behave the same way.
				case ImGearARTMarkType.HIGHLIGHTER : 
				case ImGearARTMarkType.HOLLOW_RECTANGLE : 
				case ImGearARTMarkType.FILLED_RECTANGLE : 
				case ImGearARTMarkType.FILLED_ELLIPSE : 
				case ImGearARTMarkType.HOLLOW_ELLIPSE : 
				case ImGearARTMarkType.ARROW : 
				case ImGearARTMarkType.FREEHAND_LINE : 
				case ImGearARTMarkType.FILLED_POLYGON : 
				case ImGearARTMarkType.HOLLOW_POLYGON : 
					break; 
			} 
		}
		/// <summary>
		/// Third color slot, used only by TEXT, whose first two colors already went to its border
		/// and fill. It sets the text color, and every other mark type is ignored.
		/// </summary>
		public static void SetMarkColor3( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.TEXT: 
					((ImGearARTText)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}
		/// <summary>
		/// Fourth color slot, again only for TEXT: it colors the mark's pin.
		/// </summary>
		public static void SetMarkColor4( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.TEXT: 
					((ImGearARTText)Mark).Pin.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}

		/// <summary>
		/// Colors the callout leader line of a TEXT or CALLOUT mark. Both mark classes expose it
		/// through Callout.Line, and other types are ignored.
		/// </summary>
		public static void SetMarkCalloutColor( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.TEXT: 
					((ImGearARTText)Mark).Callout.Line.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.CALLOUT: 
					((ImGearARTTextCallout)Mark).Callout.Line.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}

		/// <summary>
		/// Applies the dialog's opacity value in one of two ways. Composite marks, measuring tools,
		/// text, rich text, point and curve receive the integer unchanged, with no range check
		/// here. The simple filled and hollow shapes, ARROW and FREEHAND_LINE have only a Highlight
		/// flag, which is set true exactly when Opacity is 0. HIGHLIGHTER, REDACTION, notes and the
		/// other text marks have no case and keep their current state.
		/// </summary>
		public static void SetMarkOpacity( ImGearARTMark Mark, int Opacity) 
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.BUTTON: 
					((ImGearARTButton)Mark).Opacity = Opacity;
					break; 
				case ImGearARTMarkType.HOTSPOT: 
					((ImGearARTHotSpot)Mark).Opacity = Opacity;
					break; 
				case ImGearARTMarkType.RECTANGLE : 
					((ImGearARTRectangle)Mark).Opacity = Opacity; 
					break; 
				// Worked example: Opacity 0 gives Highlight = true, while 1, 128 or 255 all give
				// false. Only the zero test matters, not the size of the value.
				case ImGearARTMarkType.FILLED_RECTANGLE : 
					((ImGearARTFilledRectangle)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.HOLLOW_RECTANGLE : 
					((ImGearARTHollowRectangle)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.ELLIPSE : 
					((ImGearARTEllipse)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.FILLED_ELLIPSE : 
					((ImGearARTFilledEllipse)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.HOLLOW_ELLIPSE : 
					((ImGearARTHollowEllipse)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.LINE : 
					((ImGearARTLine)Mark).Opacity = Opacity; 
					break; 
				// ARROW takes the Highlight path, whereas LINE and POLYLINE above and below get a
				// numeric opacity.
				case ImGearARTMarkType.ARROW : 
					((ImGearARTArrow)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.POLYLINE : 
					((ImGearARTPolyline)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.FREEHAND_LINE : 
					((ImGearARTFreeLine)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.POLYGON : 
					((ImGearARTPolygon)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.FILLED_POLYGON : 
					((ImGearARTFilledPolygon)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.HOLLOW_POLYGON : 
					((ImGearARTHollowPolygon)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.TEXT : 
					((ImGearARTText)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.RULER : 
					((ImGearARTRuler)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.PROTRACTOR : 
					((ImGearARTProtractor)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.RICH_TEXT : 
					((ImGearARTRichText)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.POINT : 
					((ImGearARTPoint)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.CURVE : 
					((ImGearARTCurve)Mark).Opacity = Opacity; 
					break; 
			} 
		}
	}
}
