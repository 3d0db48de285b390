using System;

using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Design;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel;

using ArtRendering;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;
using ImageGear.ART.XML;

namespace ImageGear.ART
{
    /// <summary>
    /// A class for the ART mark representing the Pin-up text.
    /// </summary>
    public class ImGearARTPinUpText : ImGearARTMark
	{
		#region Internal variables and Methods

		/// <summary>
		/// Pin-up text delegates all data, drawing and storage to an inner ImGearARTText carrying a
		/// pin.
		/// </summary>
		internal ImGearARTText text = null;

        #region Internal Methods

        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
		        // Selection comes from the inner text object's own selection.
		        return ((ImGearARTSelection)text).SelectionType;
            }
        }

        internal override object SelectionData
        {
            get 
            {
		        return text.SelectionData;
            }
        }

        #endregion

		#endregion

		/// <summary>
		/// Gets or sets a value indicating whether the artmark is visible or not.
		/// </summary>
		public override bool Visible
		{
			get
			{
				return text.Visible;
			}
			set
			{
				text.Visible = value;
			}
		}
        
		/// <summary>
		/// Gets the type of the text.
		/// 
		/// <para>
		/// This property should always be <c>ImGearARTMarkType.PIN_UP_TEXT</c>
		/// </para>
		/// <seealso cref="ImageGear.ART.ImGearARTMarkType" />
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get
			{
				// Fixed here instead of being read from the inner text, so ApplyMarkType has
				// nothing to change.
				return ImGearARTMarkType.PIN_UP_TEXT;
			}
		}

		/// <summary>
		/// Gets or sets the text string of the artmark.
		/// </summary>
		public string Text
		{
			get
			{
				return text.Text;
			}
			set
			{
				text.Text = value;
			}
		}
		
		/// <summary>
		/// Gets or sets the text color of the artmark.
		/// </summary>
		public IImGearRGBQuad TextColor
		{
			get
			{
				return text.TextColor;
			}
			set
			{
				text.TextColor = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the pin color of the artmark.
		/// </summary>
		public IImGearRGBQuad PinColor
		{
			get
			{
				// Reading this when the inner text has no pin depends on ImGearARTText, so a pin
				// is attached by every public constructor here.
				return text.Pin.Color;
			}
			set
			{
				text.Pin.Color = value;
			}
		}

		/// <summary>
		/// Gets or sets the X coordinate of the artmark.
		/// </summary>
		[Browsable(false)]
		public int X
		{
			get
			{
				return text.X;
			}
			set
			{
				text.X = value;
			}
		}

		/// <summary>
		/// Gets or sets the Y coordinate of the artmark.
		/// </summary>
		[Browsable(false)]
		public int Y
		{
			get
			{
				return text.Y;
			}
			set
			{
				text.Y = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the width of the artmark.
		/// </summary>
		public int Width
		{
			get
			{
				return text.Width;
			}
			set
			{
				text.Width = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the height of the artmark.
		/// </summary>
		public int Height
		{
			get
			{
				return text.Height;
			}
			set
			{
				text.Height = value;
			}
		}

		/// <summary>
		/// Gets the bounding rectangle of the artmark.
		/// </summary>
		[Browsable(false)]
		public override ImGearRectangle Bounds
		{
			get
			{
				return text.Bounds;
			}
		}

		/// <summary>
		/// Gets or sets the font name of the artmark text.
		/// </summary>
		public string FontName
		{
			get
			{
				return text.FontName;
			}
			set
			{
				text.FontName = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the font size of the artmark text.
		/// </summary>
		public float FontSize
		{
			get
			{
				return text.FontSize;
			}
			set
			{
				text.FontSize = value;
			}
		}

		/// <summary>
		/// Gets or sets the font style of the artmark text.
		/// </summary>
        [Obsolete("Use FontStyleART property instead.")]
		public FontStyle FontStyle
		{
			get
			{
				return text.FontStyle;
			}
			set
			{
				text.FontStyle = value;
			}
		}
        
        /// <summary>
		/// Gets or sets the font style of the artmark text.
		/// </summary>
        public ImGearARTFontStyles FontStyleART
        {
            get
            {
                return text.FontStyleART;
            }
            set
            {
                text.FontStyleART = value;
            }
        }
		
		/// <summary>
		/// Gets or sets a value indicating whether to disable the points-per-millimeter
		/// conversion factor for this font.
		/// </summary>
		public bool FontDisablePPM
		{
			get
			{
				return text.FontDisablePPM;
			}
			set
			{
				text.FontDisablePPM = value;
			}
		}

        #region Internal Methods

        internal ImGearARTPinUpText(MarkRecord mark)
        {
            // Built from the record alone; any pin present comes from the record itself.
            text = new ImGearARTText(mark);
        }

        internal override void WriteRecord(MarkRecord f)
		{
			text.WriteRecord(f);
		}

		#endregion



        /// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTPinUpText"/> using the specified values. 
        /// </summary>
		/// <param name="rect">Specifies the rectangle that makes up the mark.</param>
		/// <param name="text">Specifies the text of the mark.</param>
		/// <param name="textColor">Specifies the text color.</param>
        public ImGearARTPinUpText(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
        {
            this.text = new ImGearARTText(rect, text, textColor);
            // Defaults to a pin colored (255, 255, 0).
            this.text.Pin = new ImGearARTPin((IImGearRGBQuad) new ImGearRGBQuad(255, 255, 0));
        }

		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTPinUpText"/> using the specified values. 
		/// </summary>
		/// <param name="rect">Specifies the rectangle that makes up the mark.</param>
		/// <param name="text">Specifies the text of the mark.</param>
		/// <param name="textColor">Specifies the text color.</param>
		/// <param name="fontName">Specifies the font the text will be formatted in.</param>
		/// <param name="fontSize">Specifies the font size the text will be formatted in.</param>
		/// <param name="fontStyle">Specifies the font style the text will be formatted in.</param>
		/// <param name="pinColor">Specifies the color of the pin.</param>
        [Obsolete("Use ImGearARTTypedText(IImGearRectangle, String, IImGearRGBQuad, String, float, ImGearARTFontStyles, IImGearRGBQuad) overload instead.")]
		public ImGearARTPinUpText(IImGearRectangle rect, string text, IImGearRGBQuad textColor, string fontName, float fontSize, FontStyle fontStyle, IImGearRGBQuad pinColor)
		{
			// Direct text with no fill, no border, no shading and full opacity (255); only the pin
			// carries extra styling.
			this.text = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, (IImGearRGBQuad) null, (ImGearARTBorder) null, false, 255, fontName, fontSize, fontStyle, new ImGearARTPin(pinColor));
		}
        
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTPinUpText"/> using the specified values. 
		/// </summary>
		/// <param name="rect"> Specifies the rectangle that makes up the mark.</param>
		/// <param name="text">Specifies the text of the mark.</param>
		/// <param name="textColor">Specifies the text color.</param>
		/// <param name="fontName">Specifies the font the text will be formatted in.</param>
		/// <param name="fontSize">Specifies the font size the text will be formatted in.</param>
		/// <param name="fontStyle">Specifies the font style as a combination of values from the <see cref="ImGearARTFontStyles"/> enumeration.</param>
		/// <param name="pinColor">Specifies the color of the pin.</param>
		public ImGearARTPinUpText(IImGearRectangle rect, string text, IImGearRGBQuad textColor, string fontName, float fontSize, ImGearARTFontStyles fontStyle, IImGearRGBQuad pinColor)
		{
			// The -1 and null callout are passed as in the note's newer constructor; only the pin
			// differs from a plain text mark.
			this.text = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, -1, (IImGearRGBQuad) null, (ImGearARTBorder) null, false, 255, fontName, fontSize, fontStyle, new ImGearARTPin(pinColor), (ImGearARTCallout) null);
		}

		#region Internal Methods

        internal override object GetState()
        {
            return text.GetState();
        }

        internal override void DrawMark(DrawContext paintInfo, Graphics g)
        {
            text.DrawMark(paintInfo, g);
        }

        /// <summary>
        /// The type is fixed at PIN_UP_TEXT, so there is nothing to store.
        /// </summary>
        internal override void ApplyMarkType(ImGearARTMarkType type)
        {
            // nothing
        }

		#endregion



        /// <summary>
        /// Move the artmark by the specified offsets.
        /// </summary>
		/// <param name="offsetX">the X offset in mark coordinates.</param>
		/// <param name="offsetY">the Y offset in mark coordinates.</param>
		public override void  Move(int offsetX, int offsetY)
		{
			text.Move(offsetX, offsetY);
		}







        #region Internal Methods

        
        internal override void BeginUpdate()
        {
            text.BeginUpdate();
        }

        internal override void EndUpdate()
        {
			text.EndUpdate();
        }
        #endregion
    }
}
