using System.Linq;
using System.Windows.Media;
using DocumentFormat.OpenXml;
using DocumentFormat.OpenXml.Drawing;
using W = DocumentFormat.OpenXml.Wordprocessing;

namespace Drarivan.PresentationsFormat
{
	/// <summary>
	/// Populates the text attributes of the drawing object
	/// </summary>
	internal class TextCharacterStyle
	{
		#region Fields
		/// <summary>
		/// Font fields stay null until a style sets them. The Get*Font methods dereference them, so
		/// callers must make sure a font has been set first.
		/// </summary>
		private TextFontType latinFont;
		private TextFontType asianFont;
		private TextFontType symFont;

		private FontColorStyle color3D;
		private SolidFill shapeSolidFill;
		private GradientFill shapeGradientFill;
		private UnderlineFill uFill;

		#endregion

		#region Constructors
		/// <summary>
		/// Default constructor 
		/// </summary>
		/// <param name="parent">Parent context</param>
		public TextCharacterStyle(TextFormattingContext parent)
		{
			this.Parent = parent;

			this.IsBold = false;
			this.IsItalic = false;
			this.Strike = TextStrikeValues.NoStrike;
			this.Underline = TextUnderlineValues.None;
			// The default size is 18 points, used when no style sets a size.
			this.FontSize = 18;
			this.Kerning = 0;
			this.Baseline = 0;

			this.latinFont = null;
			this.asianFont = null;
			this.symFont = null;

			this.color3D = null;
			this.shapeSolidFill = null;
			this.shapeGradientFill = null;
			this.uFill = null;
			this.FontReferenceColor = null;

			this.Cap = TextCapsValues.None;
			this.IsHyperlink = false;
		}

		/// <summary>
		/// Constructor based on the preceding object
		/// </summary>
		/// <param name="other">Copied object</param>
		public TextCharacterStyle(TextCharacterStyle other)
		{
			this.Parent = other.Parent;
			this.IsBold = other.IsBold;
			this.IsItalic = other.IsItalic;
			this.Strike = other.Strike;
			this.Underline = other.Underline;
			this.FontSize = other.FontSize;
			this.Kerning = other.Kerning;
			this.Baseline = other.Baseline;

			// Fonts are cloned so that later changes to a copy leave the source untouched. Fill
			// and colour objects are shared by reference and are only ever replaced, never
			// modified.
			this.latinFont = other.latinFont == null ? null : (TextFontType)other.latinFont.Clone();
			this.asianFont = other.asianFont == null ? null : (TextFontType)other.asianFont.Clone();
			this.symFont = other.symFont == null ? null : (TextFontType)other.symFont.Clone();

			this.color3D = other.color3D;
			this.shapeSolidFill = other.shapeSolidFill;
			this.shapeGradientFill = other.shapeGradientFill;
			this.uFill = other.uFill;
			this.FontReferenceColor = other.FontReferenceColor;

			this.Cap = other.Cap;
			this.IsHyperlink = other.IsHyperlink;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Gets the parent context
		/// </summary>
		public TextFormattingContext Parent
		{
			get;
			internal set;
		}

		/// <summary>
		/// Gets the bold property
		/// </summary>	
		public bool IsBold
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the italic property
		/// </summary>
		public bool IsItalic
		{
			get;
			private set;
		}
		/// <summary>
		/// Gets the Strike property
		/// </summary>
		public TextStrikeValues Strike
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the Underline property
		/// </summary>
		public TextUnderlineValues Underline
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the font size property
		/// </summary>
		public double FontSize
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the kerning 
		/// </summary>
		public uint Kerning
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the baseline
		/// </summary>
		public double Baseline
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the font color
		/// </summary>
		public FontColorStyle FontReferenceColor
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the text cap value
		/// </summary>
		public TextCapsValues Cap
		{
			get;
			private set;
		}

		/// <summary>
		/// Gets the IsHyperlink property
		/// </summary>
		public bool IsHyperlink
		{
			get;
			private set;
		}
		#endregion

		#region Methods
		/// <summary>
		/// Creates a copy of the text character style
		/// </summary>
		/// <returns>Copied style</returns>
		public TextCharacterStyle Clone()
		{
			TextCharacterStyle copy = new TextCharacterStyle(this);
			return copy;
		}

		/// <summary>
		/// Populates the elements from the text character properties
		/// </summary>
		/// <param name="properties">Text character properties</param>
		public void PopulateElements(TextCharacterPropertiesType properties)
		{
			if (properties == null)
			{
				return;
			}

			// Each attribute keeps its inherited value unless the properties set it, so styles can
			// be layered from master to run.
			this.IsBold = properties.Bold ?? this.IsBold;
			this.IsItalic = properties.Italic ?? this.IsItalic;
			this.Strike = properties.Strike ?? this.Strike;
			this.Underline = properties.Underline ?? this.Underline;
			// Font size is stored in hundredths of a point, so 2400 becomes 24.0.
			this.FontSize = properties.FontSize == null ? this.FontSize : ((int)properties.FontSize / 100.0);
			// Kerning is also in hundredths of a point. Integer division truncates it, so 1250
			// becomes 12.
			this.Kerning = properties.Kerning == null ? this.Kerning : (uint)(((int)properties.Kerning) / 100);
			// Baseline is in thousandths of a percent, so 30000 becomes 30, meaning a superscript
			// shift.
			this.Baseline = properties.Baseline == null ? this.Baseline : ((int)properties.Baseline / 1000.0);
			this.Cap = properties.Capital == null ? this.Cap : (TextCapsValues)properties.Capital.Value;

			foreach (OpenXmlElement child in properties.Elements())
			{
				NoFill noFill = child as NoFill;
				if (noFill != null)
				{
					// The fill kinds exclude each other: setting one clears the other, so only the
					// last fill element in document order is used.
					this.shapeSolidFill = null;
					this.shapeGradientFill = null;
					continue;
				}

				SolidFill solidFill = child as SolidFill;
				if (solidFill != null)
				{
					this.shapeSolidFill = solidFill;
					this.shapeGradientFill = null;
					continue;
				}

				GradientFill gradientFill = child as GradientFill;
				if (gradientFill != null)
				{
					this.shapeGradientFill = gradientFill;
					this.shapeSolidFill = null;
					continue;
				}

				UnderlineFill underlineFill = child as UnderlineFill;
				if (underlineFill != null)
				{
					// An underline fill is kept apart from the text fill and only colours the
					// underline.
					this.uFill = underlineFill;
					continue;
				}

				LatinFont latinFont = child as LatinFont;
				if (latinFont != null)
				{
					this.latinFont = latinFont;
					continue;
				}

				EastAsianFont eastAsianFont = child as EastAsianFont;
				if (eastAsianFont != null)
				{
					this.asianFont = eastAsianFont;
					continue;
				}

				ComplexScriptFont complexScriptfont = child as ComplexScriptFont;
				if (complexScriptfont != null)
				{
					this.symFont = complexScriptfont;
					continue;
				}

				/* Headers/Footers in spec do not have the hyperlink property set. These contain clickable links.
				  * So populate the property
				  */
				if (child is HyperlinkOnClick)
				{
					// Once a run is marked as a hyperlink it stays marked; nothing here resets the
					// flag, and copies inherit it.
					this.IsHyperlink = true;
					continue;
				}
			}
		}

		/// <summary>
		/// Populate the elements of the text character style based on the font reference
		/// </summary>
		/// <param name="font">The font reference</param>
		public void PopulateElements(FontReference font)
		{
			if (font != null)
			{
				// A colour from a font reference clears any text fill so it is not hidden behind
				// it. It still ranks below color3D in GetFillBrush.
				this.FontReferenceColor = new FontColorStyle(font);
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}
		}

		/// <summary>
		/// Populate the elements of the text character style based on the SchemaColor
		/// </summary>
		/// <param name="font">The schema color</param>
		public void PopulateElements(SchemeColor font)
		{
			if (font != null)
			{
				this.FontReferenceColor = new FontColorStyle(font);
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}
		}

		/// <summary>
		/// Populate the elements of the text character style based on the System color
		/// </summary>
		/// <param name="font">The system color</param>
		public void PopulateElements(SystemColor font)
		{
			if (font != null)
			{
				this.FontReferenceColor = new FontColorStyle(font);
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}
		}

		/// <summary>
		/// Populate the elements of the text character style based on the preset color
		/// </summary>
		/// <param name="font">The preset color</param>
		public void PopulateElements(PresetColor font)
		{
			if (font != null)
			{
				this.FontReferenceColor = new FontColorStyle(font);
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}
		}

		/// <summary>
		/// Populate the elements of the text character style based on the RGB Hex color
		/// </summary>
		/// <param name="font">The RGB Hex color</param>
		public void PopulateElements(RgbColorModelHex font)
		{
			if (font != null)
			{
				this.FontReferenceColor = new FontColorStyle(font);
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}
		}

		/// <summary>
		/// Populate the elements of the text character style based on the RGB Percent color
		/// </summary>
		/// <param name="font">The RGB percent color</param>
		public void PopulateElements(RgbColorModelPercentage font)
		{
			if (font != null)
			{
				this.FontReferenceColor = new FontColorStyle(font);
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}
		}

		/// <summary>
		/// Populate the elements of the text character style based on the HSL color
		/// </summary>
		/// <param name="font">The HSL color</param>
		public void PopulateElements(HslColor font)
		{
			if (font != null)
			{
				this.FontReferenceColor = new FontColorStyle(font);
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}
		}

		/// <summary>
		/// Populates the properties based on the TableCellTextStyle
		/// </summary>
		/// <param name="properties">The table cell text style</param>
		public void PopulateElements(TableCellTextStyle properties)
		{
			if (properties == null)
			{
				return;
			}

			// Only an explicit On or Off changes the value; a style that leaves it out keeps the
			// inherited setting.
			this.IsBold = ApplyBooleanValue(properties.Bold, this.IsBold);
			this.IsItalic = ApplyBooleanValue(properties.Italic, this.IsItalic);

			// Colour children are routed to the matching overload, so the last colour element in
			// the style wins.
			foreach (OpenXmlElement child in properties.Elements())
			{
				SchemeColor schemeColor = child as SchemeColor;
				if (schemeColor != null)
				{
					this.PopulateElements(schemeColor);
					continue;
				}

				SystemColor systemColor = child as SystemColor;
				if (systemColor != null)
				{
					this.PopulateElements(systemColor);
					continue;
				}

				PresetColor presetColor = child as PresetColor;
				if (presetColor != null)
				{
					this.PopulateElements(presetColor);
					continue;
				}

				RgbColorModelHex rgbModelHex = child as RgbColorModelHex;
				if (rgbModelHex != null)
				{
					this.PopulateElements(rgbModelHex);
					continue;
				}

				RgbColorModelPercentage rgbModelPercentage = child as RgbColorModelPercentage;
				if (rgbModelPercentage != null)
				{
					this.PopulateElements(rgbModelPercentage);
					continue;
				}

				HslColor hslColor = child as HslColor;
				if (hslColor != null)
				{
					this.PopulateElements(hslColor);
					continue;
				}

				FontReference fontReference = child as FontReference;
				if (fontReference != null)
				{
					this.PopulateElements(fontReference);
					continue;
				}

				DocumentFormat.OpenXml.Drawing.Fonts fonts = child as DocumentFormat.OpenXml.Drawing.Fonts;
				if (fonts != null)
				{
					// Only the scripts that are present are replaced; the others keep their
					// inherited fonts.
					if (fonts.LatinFont != null)
					{
						this.latinFont = fonts.LatinFont;
					}

					if (fonts.EastAsianFont != null)
					{
						this.asianFont = fonts.EastAsianFont;
					}

					if (fonts.ComplexScriptFont != null)
					{
						this.symFont = fonts.ComplexScriptFont;
					}
				}
			}
		}
		/// <summary>
		/// populates the elements of the text based on the paragraph style
		/// </summary>
		/// <param name="properties">Paragraph style</param>
		public void PopulateElements(ParaBulletStyle properties)
		{
			if (properties == null)
			{
				return;
			}

			// A size is applied only when it is positive. The same check is repeated below, so the
			// percentage always scales this absolute size. For example, 20 at 80 percent gives 16.
			if (properties.Size > 0)
			{
				this.FontSize = properties.Size;
			}

			if (properties.Color != null)
			{
				// A bullet colour takes priority over every fill when GetFillBrush picks the text
				// colour.
				this.color3D = properties.Color;
				this.shapeSolidFill = null;
				this.shapeGradientFill = null;
			}

			if (properties.Size > 0)
			{
				this.FontSize = properties.Size;
			}

			if (properties.SizePercent > 0)
			{
				this.FontSize = this.FontSize * properties.SizePercent / 100;
			}

			if (properties.BulletChar != null)
			{
				// A bullet character never inherits bold or italic from its text, and it takes the
				// bullet font when one is given.
				this.IsBold = this.IsItalic = false;

				if (properties.Font != null)
				{
					this.latinFont = properties.Font;
				}
			}

			// Bullets are never underlined, whatever the text style says.
			this.Underline = TextUnderlineValues.None;
		}

		/// <summary>
		/// Creates a copy of the style with the text character properties applied
		/// </summary>
		/// <param name="properties">Text character properties</param>
		public TextCharacterStyle ApplyElement(TextCharacterPropertiesType properties)
		{
			// Works on a copy, so the receiver can go on serving as the inherited base for other
			// runs.
			TextCharacterStyle otherStyle = new TextCharacterStyle(this);
			otherStyle.PopulateElements(properties);

			return otherStyle;
		}

		/// <summary>
		/// Gets the brush for the filled text
		/// </summary>
		/// <returns></returns>
		public Brush GetFillBrush()
		{
			ThemeColorScheme context = (this.Parent != null) ? this.Parent.ThemeColorScheme : null;
			FontColorStyle foreGround = null;

			/* Headers/Footers in spec do not have the hyperlink property set. These contain clickable links.
			  * So hard code the color to hyperlink color
			  */
			if (this.IsHyperlink && context != null)
			{
				// Hyperlink runs take the theme hyperlink colour before any explicit colour. The
				// colour is skipped when there is no theme.
				Color2Type color = context.HyperLinkColor(SchemeColorValues.Hyperlink);
				if (color != null)
				{
					foreGround = new FontColorStyle(color);
				}
			}

			// Priority when not a hyperlink: bullet colour, then solid fill, gradient fill, font
			// reference, and finally a default FontColorStyle.
			if (foreGround == null)
			{
				if (this.color3D != null)
				{
					foreGround = this.color3D;
				}
				else if (this.shapeSolidFill != null)
				{
					foreGround = new FontColorStyle(this.shapeSolidFill);
				}
				else if (this.shapeGradientFill != null)
				{
					foreGround = new FontColorStyle(this.shapeGradientFill);
				}
				else
				{
					foreGround = this.FontReferenceColor ?? new FontColorStyle();
				}
			}

			return foreGround.Brush(context);
		}

		/// <summary>
		/// Gets the brush for underlining the text
		/// </summary>
		/// <returns>Brush for underlining</returns>
		public Brush GetUnderlineBrush()
		{
			ThemeColorScheme context = (this.Parent != null) ? this.Parent.ThemeColorScheme : null;

			/* Headers/Footers in spec do not have the hyperlink property set. These contain clickable links.
			  * So hard code the color to hyperlink color
			  */
			if (this.IsHyperlink && context != null)
			{
				Color2Type color = context.HyperLinkColor(SchemeColorValues.Hyperlink);
				if (color != null)
				{
					// The hyperlink colour is returned even when there is no underline, so
					// hyperlink runs always get an underline brush.
					return new FontColorStyle(color).Brush(context);
				}
			}

			// A null brush tells the caller to draw no underline.
			if (this.Underline == TextUnderlineValues.None)
			{
				return null;
			}

			SolidFill solidfill = this.shapeSolidFill;
			GradientFill gradientfill = this.shapeGradientFill;

			// The underline fill overrides the text fill only for the kind it carries. Otherwise
			// the text fill is used for the underline too.
			if (this.uFill != null)
			{
				if (this.uFill.SolidFill != null)
				{
					solidfill = this.uFill.SolidFill;
					gradientfill = null;
				}
				else if (this.uFill.GradientFill != null)
				{
					gradientfill = this.uFill.GradientFill;
					solidfill = null;
				}
			}

			FontColorStyle foreGround;

			if (solidfill != null)
			{
				foreGround = new FontColorStyle(solidfill);
			}
			else if (gradientfill != null)
			{
				foreGround = new FontColorStyle(gradientfill);
			}
			else
			{
				foreGround = this.FontReferenceColor ?? new FontColorStyle();
			}

			return foreGround.Brush(context);
		}

		/// <summary>
		/// Gets the latin font
		/// </summary>
		/// <returns>Latin font</returns>
		public TextFontType GetLatinFont()
		{
			return this.FontFromTypeface(this.latinFont);
		}

		/// <summary>
		/// Gets the Asian font
		/// </summary>
		/// <returns>Asian font</returns>
		public TextFontType GetAsianFont()
		{
			return this.FontFromTypeface(this.asianFont);
		}

		/// <summary>
		/// Gets the sym font
		/// </summary>
		/// <returns>sym font</returns>
		public TextFontType GetSymFont()
		{
			return this.FontFromTypeface(this.symFont);
		}
		#endregion

		#region private Methods
		/// <summary>
		/// Resolves a boolean style value
		/// </summary>
		/// <param name="current">Current value</param>
		/// <param name="destination">Destination</param>
		/// <returns>The destination if no value is set, otherwise true if the value is on</returns>
		private static bool ApplyBooleanValue(EnumValue<BooleanStyleValues> current, bool destination)
		{
			// A null value means not specified, so the inherited value is kept.
			if (current == null)
			{
				return destination;
			}

			return current.Value == BooleanStyleValues.On;
		}

		/// <summary>
		/// Gets the font from the typeface
		/// </summary>
		/// <param name="srcFont">Typeface properties</param>
		/// <returns>Font for the typeface</returns>
		private TextFontType FontFromTypeface(TextFontType srcFont)
		{
			// Theme font tokens such as major or minor Latin resolve to the theme's fonts, and any
			// other name is returned as given. This needs both a non-null font and a non-null
			// Parent.
			switch (srcFont.Typeface.Value)
			{
				case "+mj-lt":
					return this.Parent.ThemeColorScheme.MajorFont.LatinFont;
				case "+mj-ea":
					return this.Parent.ThemeColorScheme.MajorFont.EastAsianFont;
				case "+mj-cs":
					return this.Parent.ThemeColorScheme.MajorFont.ComplexScriptFont;
				case "+mn-lt":
					return this.Parent.ThemeColorScheme.MinorFont.LatinFont;
				case "+mn-ea":
					return this.Parent.ThemeColorScheme.MinorFont.EastAsianFont;
				case "+mn-cs":
					return this.Parent.ThemeColorScheme.MinorFont.ComplexScriptFont;
				default:
					return srcFont;
			}
		}
		#endregion
	}
}
