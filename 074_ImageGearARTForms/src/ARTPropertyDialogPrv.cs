using System;

using ImageGear.Core;

namespace ImageGear.ART.Forms
{
	/// <summary>
	/// Property dialog helpers mapping a generic colour slot or opacity onto the matching member of
	/// each mark type. Mark types not listed in a switch are silently ignored.
	/// </summary>
	internal class ARTPropertyDialogPrv
	{
		/// <summary>
		/// Primary colour: fill for filled shapes, border for outlined shapes and text, line colour
		/// for line-like marks. Alpha of the input colour is dropped; only R, G and B are stored.
		/// </summary>
		public static void SetMarkColor1( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.IMG_ART_BUTTON: 
					((ImGearARTButton)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_HOT_SPOT: 
					((ImGearARTHotSpot)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_RECTANGLE : 
					((ImGearARTRectangle)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_FILLED_RECTANGLE : 
					((ImGearARTFilledRectangle)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_HOLLOW_RECTANGLE : 
					((ImGearARTHollowRectangle)Mark).BorderColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_HIGHLIGHTER : 
					((ImGearARTHighlighter)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_REDACTION : 
					((ImGearARTRedaction)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_ELLIPSE : 
					((ImGearARTEllipse)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_FILLED_ELLIPSE : 
					((ImGearARTFilledEllipse)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_HOLLOW_ELLIPSE : 
					((ImGearARTHollowEllipse)Mark).BorderColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_LINE : 
					((ImGearARTLine)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_ARROW : 
					((ImGearARTArrow)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_POLYLINE : 
					((ImGearARTPolyline)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_FREELINE : 
					((ImGearARTFreeLine)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_POLYGON : 
					((ImGearARTPolygon)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_FILLED_POLYGON : 
					((ImGearARTFilledPolygon)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_HOLLOW_POLYGON : 
					((ImGearARTHollowPolygon)Mark).BorderColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_TEXT : 
					((ImGearARTText)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_TEXTCALLOUT: 
					((ImGearARTTextCallout)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); 
					break;
				case ImGearARTMarkType.IMG_ART_NOTE : 
					((ImGearARTNote)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_TEXTFROMFILE : 
					((ImGearARTTextFromFile)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_TEXTSTAMP : 
					((ImGearARTTextStamp)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_TYPEDTEXT : 
					((ImGearARTTypedText)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break;
				case ImGearARTMarkType.IMG_ART_PINUPTEXT: 
					((ImGearARTPinUpText)Mark).TextColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); 
					break;
				case ImGearARTMarkType.IMG_ART_RULER : 
					((ImGearARTRuler)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_PROTRACTOR : 
					((ImGearARTProtractor)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_RICH_TEXT : 
					((ImGearARTRichText)Mark).Border.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_POINT : 
					((ImGearARTPoint)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_CURVE : 
					((ImGearARTCurve)Mark).Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}

		/// <summary>
		/// Secondary colour: fill for bordered shapes, text for buttons and notes, arrow head fill
		/// for lines and polylines, pin for pin-up text.
		/// </summary>
		public static void SetMarkColor2( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.IMG_ART_BUTTON: 
					((ImGearARTButton)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_RECTANGLE : 
					((ImGearARTRectangle)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_ELLIPSE : 
					((ImGearARTEllipse)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_LINE : 
					((ImGearARTLine)Mark).HeadFillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_POLYLINE : 
					((ImGearARTPolyline)Mark).HeadFillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_POLYGON : 
					((ImGearARTPolygon)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_TEXT :
					((ImGearARTText)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_NOTE : 
					((ImGearARTNote)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_PINUPTEXT: 
					((ImGearARTPinUpText)Mark).PinColor = new ImGearRGBQuad(Color.R, Color.G, Color.B); 
					break;
				case ImGearARTMarkType.IMG_ART_RICH_TEXT : 
					((ImGearARTRichText)Mark).FillColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				// These types have no secondary colour and are accepted without change.
				case ImGearARTMarkType.IMG_ART_HIGHLIGHTER : 
				case ImGearARTMarkType.IMG_ART_HOLLOW_RECTANGLE : 
				case ImGearARTMarkType.IMG_ART_FILLED_RECTANGLE : 
				case ImGearARTMarkType.IMG_ART_FILLED_ELLIPSE : 
				case ImGearARTMarkType.IMG_ART_HOLLOW_ELLIPSE : 
				case ImGearARTMarkType.IMG_ART_ARROW : 
				case ImGearARTMarkType.IMG_ART_FREELINE : 
				case ImGearARTMarkType.IMG_ART_FILLED_POLYGON : 
				case ImGearARTMarkType.IMG_ART_HOLLOW_POLYGON : 
					break; 
			} 
		}
		/// <summary>
		/// Third colour slot; only text marks have one, their text colour.
		/// </summary>
		public static void SetMarkColor3( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.IMG_ART_TEXT: 
					((ImGearARTText)Mark).TextColor = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}
		/// <summary>
		/// Fourth colour slot; only the pin of text marks.
		/// </summary>
		public static void SetMarkColor4( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.IMG_ART_TEXT: 
					((ImGearARTText)Mark).Pin.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}

		/// <summary>
		/// Sets the callout line colour; only text and text callout marks have one.
		/// </summary>
		public static void SetMarkCalloutColor( ImGearARTMark Mark, System.Drawing.Color Color)
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.IMG_ART_TEXT: 
					((ImGearARTText)Mark).Callout.Line.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
				case ImGearARTMarkType.IMG_ART_TEXTCALLOUT: 
					((ImGearARTTextCallout)Mark).Callout.Line.Color = new ImGearRGBQuad( Color.R, Color.G, Color.B ); 
					break; 
			} 
		}

		/// <summary>
		/// Marks with a real opacity receive the value as given; the other shapes only have a
		/// highlight flag, turned on exactly when Opacity is 0 and off for any other value.
		/// </summary>
		public static void SetMarkOpacity( ImGearARTMark Mark, int Opacity) 
		{ 
			switch( Mark.Type ) 
			{ 
				case ImGearARTMarkType.IMG_ART_BUTTON: 
					((ImGearARTButton)Mark).Opacity = Opacity;
					break; 
				case ImGearARTMarkType.IMG_ART_HOT_SPOT: 
					((ImGearARTHotSpot)Mark).Opacity = Opacity;
					break; 
				case ImGearARTMarkType.IMG_ART_RECTANGLE : 
					((ImGearARTRectangle)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_FILLED_RECTANGLE : 
					((ImGearARTFilledRectangle)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_HOLLOW_RECTANGLE : 
					((ImGearARTHollowRectangle)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_ELLIPSE : 
					((ImGearARTEllipse)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_FILLED_ELLIPSE : 
					((ImGearARTFilledEllipse)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_HOLLOW_ELLIPSE : 
					((ImGearARTHollowEllipse)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_LINE : 
					((ImGearARTLine)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_ARROW : 
					((ImGearARTArrow)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_POLYLINE : 
					((ImGearARTPolyline)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_FREELINE : 
					((ImGearARTFreeLine)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_POLYGON : 
					((ImGearARTPolygon)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_FILLED_POLYGON : 
					((ImGearARTFilledPolygon)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_HOLLOW_POLYGON : 
					((ImGearARTHollowPolygon)Mark).Highlight = (Opacity == 0); 
					break; 
				case ImGearARTMarkType.IMG_ART_TEXT : 
					((ImGearARTText)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_RULER : 
					((ImGearARTRuler)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_PROTRACTOR : 
					((ImGearARTProtractor)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_RICH_TEXT : 
					((ImGearARTRichText)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_POINT : 
					((ImGearARTPoint)Mark).Opacity = Opacity; 
					break; 
				case ImGearARTMarkType.IMG_ART_CURVE : 
					((ImGearARTCurve)Mark).Opacity = Opacity; 
					break; 
			} 
		}
	}
}
