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
	/// <summary>Class for the ART mark needed to "attach a note".</summary>
	/// <remarks>This ART mark defines a box with text inside of it and a border</remarks>
	public class ImGearARTNote : ImGearARTMark
	{
        #region Internal variables and Methods

		/// <summary>
		/// A note is an ImGearARTText with fill, a black one-pixel solid border and border shading;
		/// every member forwards to it.
		/// </summary>
		internal ImGearARTText noteText = null;

        internal override ImGearARTSelectionType SelectionType
        {
            get
            {
		        return ((ImGearARTSelection)noteText).SelectionType;
            }
        }

        internal override object SelectionData
        {
            get 
            {
		        return noteText.SelectionData;
            }
        }
		#endregion

		/// <summary>
		/// Gets or sets a value indicating whether the artmark is visible or not.
		/// </summary>
		public override bool Visible
		{
			get
			{
				return noteText.Visible;
			}
			set
			{
				noteText.Visible = value;
			}
		}
        
		/// <summary>
		/// Gets the type of the text.
		/// 
		/// <para>
		/// This property should always be <c>ImGearARTMarkType.ATTACH_A_NOTE</c>
		/// </para>
		/// <seealso cref="ImageGear.ART.ImGearARTMarkType" />
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get
			{
				// Fixed here instead of being read from the inner text, so ApplyMarkType does
				// nothing.
				return ImGearARTMarkType.ATTACH_A_NOTE;
			}
		}

		/// <summary>
		/// Gets or sets the text string of the artmark.
		/// </summary>
		public string Text
	    { 
			get
			{
			    return noteText.Text;
			}
			set
			{
			    noteText.Text = value;
			}
		}

		/// <summary>
		/// Gets or sets the text color of the artmark.
		/// </summary>
		public IImGearRGBQuad TextColor
		{
			get
			{
				return noteText.TextColor;
			}
			set
			{
				noteText.TextColor = value;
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
				return noteText.X;
			}
			set
			{
				noteText.X = value;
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
				return noteText.Y;
			}
			set
			{
				noteText.Y = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the width of the artmark.
		/// </summary>
		public int Width
		{
            get
            {
                return noteText.Width;
            }
            set
            {
                noteText.Width = value;
            }
		}
        
		/// <summary>
		/// Gets or sets the height of the artmark.
		/// </summary>
		public int Height
		{
            get
            {
                return noteText.Height;
            }
            set
            {
                noteText.Height = value;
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
				return noteText.Bounds;
			}
		}
        
		/// <summary>
		/// Gets or sets the fill color of the artmark.
		/// </summary>
		public IImGearRGBQuad FillColor
		{
			get
			{
				return noteText.FillColor;
			}
			set
			{
				noteText.FillColor = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the font name of the artmark text.
		/// </summary>
		public string FontName
		{
			get
			{
				return noteText.FontName;
			}
			set
			{
				noteText.FontName = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the font size of the artmark text.
		/// </summary>
		public float FontSize
		{
			get
			{
				return noteText.FontSize;
			}
			set
			{
				noteText.FontSize = value;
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
				return noteText.FontStyle;
			}
			set
			{
				noteText.FontStyle = value;
			}
		}
        
		/// <summary>
		/// Gets or sets the font style of the artmark text.
		/// </summary>
		public ImGearARTFontStyles FontStyleART
		{
			get
			{
				return noteText.FontStyleART;
			}
			set
			{
				noteText.FontStyleART = value;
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
				return noteText.FontDisablePPM;
			}
			set
			{
				noteText.FontDisablePPM = value;
			}
		}


        #region Internal Methods
        internal ImGearARTNote(MarkRecord mark)
        {
            // Fill, border and shading come from the record, not from the defaults the public
            // constructors set.
            noteText = new ImGearARTText(mark);
        }

        internal override void WriteRecord(MarkRecord f)
	    {
		    noteText.WriteRecord(f);
	    }

        #endregion

		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTNote"/> class based on the specified values.
		/// </summary>
		/// <param name="rect">Specifies the bounding rectangle of the artmark.</param>
		/// <param name="text">Specifies the text of the artmark.</param>
		/// <param name="textColor">Specifies the text color.</param>
		/// <param name="fillColor">Specifies the fill color.</param>
        public ImGearARTNote(IImGearRectangle rect, string text, IImGearRGBQuad textColor, IImGearRGBQuad fillColor)
		{
			// The inner text is built first, then fill, border and shading are set on it, matching
			// the values the newer overloads pass directly.
			noteText = new ImGearARTText(rect, text, textColor);
			noteText.FillColor = fillColor;
			// Every public constructor gives the border the same defaults: black, width 1, solid.
			noteText.Border = new ImGearARTBorder((IImGearRGBQuad) new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID);
			noteText.BorderShading = true;
		}
        
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTNote"/> class based on the specified values.
		/// </summary>
		/// <param name="rect">Specifies the bounding rectangle of the artmark.</param>
		/// <param name="text">Specifies the text of the artmark.</param>
		/// <param name="textColor">Specifies the text color.</param>
		/// <param name="fillColor">Specifies the fill color.</param>
		/// <param name="fontName">Specifies the font the text will be formatted in.</param>
		/// <param name="fontSize">Specifies the font size the text will be formatted in.</param>
		/// <param name="fontStyle">Specifies the font style the text will be formatted in.</param>
        [Obsolete("Use ImGearARTNote(IImGearRectangle, String, IImGearRGBQuad, IImGearRGBQuad, String, float, ImGearARTFontStyles) overload instead.")]
        public ImGearARTNote(IImGearRectangle rect, string text, IImGearRGBQuad textColor, IImGearRGBQuad fillColor, string fontName, float fontSize, FontStyle fontStyle)
		{
            // The true argument turns on border shading and 255 is full opacity; no pin is used.
            noteText = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, fillColor, new ImGearARTBorder((IImGearRGBQuad) new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID), true, 255, fontName, fontSize, fontStyle, (ImGearARTPin) null);
		}
        
		/// <summary>
		/// Initializes a new instance of the <see cref="ImGearARTNote"/> class based on the specified values.
		/// </summary>
		/// <param name="rect">Specifies the bounding rectangle of the artmark.</param>
		/// <param name="text">Specifies the text of the artmark.</param>
		/// <param name="textColor">Specifies the text color.</param>
		/// <param name="fillColor">Specifies the fill color.</param>
		/// <param name="fontName">Specifies the font the text will be formatted in.</param>
		/// <param name="fontSize">Specifies the font size the text will be formatted in.</param>
		/// <param name="fontStyle">Specifies the font style the text will be formatted in.</param>
		public ImGearARTNote(IImGearRectangle rect, string text, IImGearRGBQuad textColor, IImGearRGBQuad fillColor, string fontName, float fontSize, ImGearARTFontStyles fontStyle)
		{
			noteText = new ImGearARTText(rect, text, textColor, ImGearARTTextType.DIRECT_TEXT, -1, fillColor, new ImGearARTBorder((IImGearRGBQuad) new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID), true, 255, fontName, fontSize, fontStyle, (ImGearARTPin) null, (ImGearARTCallout) null);
		}

		#region Internal Methods
        internal override object GetState()
        {
            return noteText.GetState();
        }
        
		internal override void DrawMark(DrawContext paintInfo, Graphics g)
        {
            noteText.DrawMark(paintInfo, g);
        }

        /// <summary>
        /// The type is fixed at ATTACH_A_NOTE, so there is nothing to store.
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
			noteText.Move(offsetX, offsetY);
        }

        #region Internal Methods

        internal override void BeginUpdate()
        {
			noteText.BeginUpdate();
        }
        
        internal override void EndUpdate()
        {
			noteText.EndUpdate();
        }
        #endregion
        
		/// <summary>
		/// Move mark to edit mode. If mark is not located on a page then editor doesn't
		/// activate.
		/// </summary>
		/// <param name="pageView">Shows IImGearPageView interface rendering mark.</param>
		/// <param name="pageDisplay">Specifies the ImGearPageDisplay to edit the mark.</param>
		/// <returns>Returns true if the editor opens, false otherwise.</returns>
		public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
		{
			// The return value comes from the inner text's editor, which returns false when the
			// mark cannot be edited.
			return noteText.BeginEdit(pageView, pageDisplay);
		}

		/// <summary>Closes an intercative mark editor.</summary>
		/// <param name="pageView">The parameter gets pass to the ImGearETChecker.OnEndEdit method.</param>
		public void EndEdit(IImGearScrollableView pageView)
		{
			noteText.EndEdit(pageView);
		}
    }
}
