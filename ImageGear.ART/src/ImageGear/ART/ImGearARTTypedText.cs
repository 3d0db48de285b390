using System;
using System.Xml.Serialization;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;
using ImageGear.ART.XML;
using ArtRendering;

namespace ImageGear.ART
{
    /// <summary>
    /// The ImGearARTTypedText class allows you to add shaded text to an image. You can customize the border around each mark you create using this class. You can also specify a system.drawing font.
    /// <para><b>Formats:</b> CMW, TIFF Annotations</para>
    /// </summary>
    public class ImGearARTTypedText : ImGearARTMark
    {
        /// <summary>
        /// Every property and edit call forwards to this inner text mark, so each constructor must
        /// set it first.
        /// </summary>
        internal ImGearARTText InnerText;

        internal override ImGearARTSelectionType SelectionType
        {
            get { return InnerText.SelectionType; }
        }

        internal override Object SelectionData
        {
            get { return InnerText.SelectionData; }
        }

        public override bool Visible
        {
            get { return InnerText.Visible; }
            set { InnerText.Visible = value; }
        }

        public override ImGearARTMarkType Type
        {
            // The type is fixed as TYPED_TEXT regardless of the inner mark, and ApplyMarkType does
            // nothing.
            get { return ImGearARTMarkType.TYPED_TEXT; }
        }

        /// <summary>
        /// Specifies or returns the text string of the ImGearARTTypedText object.
        /// </summary>
        public string Text
        {
            get { return InnerText.Text; }
            set { InnerText.Text = value; }
        }

        /// <summary>
        /// Specifies or returns the color of the ImGearARTTypedText text.
        /// </summary>
        public IImGearRGBQuad TextColor
        {
            get { return InnerText.TextColor; }
            set { InnerText.TextColor = value; }
        }

        /// <summary>
        /// Specifies or returns the horizontal position of the ImGearARTTypedText object from the top left corner of the image.
        /// </summary>
        public int X
        {
            get { return InnerText.X; }
            set { InnerText.X = value; }
        }

        /// <summary>
        /// Specifies or returns the vertical position of the ImGearARTTypedText object from the top left corner of the image.
        /// </summary>
        public int Y
        {
            get { return InnerText.Y; }
            set { InnerText.Y = value; }
        }

        /// <summary>
        /// Specifies or returns the width of the ImGearARTTypedText object, relative to its horizontal position along the X axis of the image.
        /// </summary>
        public int Width
        {
            get { return InnerText.Width; }
            set { InnerText.Width = value; }
        }

        /// <summary>
        /// Specifies or returns the height of the ImGearARTTypedText object, relative to its vertical position along the Y axis of the image.
        /// </summary>
        public int Height
        {
            get { return InnerText.Height; }
            set { InnerText.Height = value; }
        }

        /// <summary>
        /// Bounds are those of the inner text mark; X, Y, Width and Height read and write the same
        /// values.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            get
            {
                return InnerText.Bounds;
            }
        }

        /// <summary>
        /// Specifies or returns the font face name, such as "Verdana", "Times New Roman", or "Arial", to use when drawing the text.
        /// </summary>
        public string FontName
        {
            get { return InnerText.FontName; }
            set { InnerText.FontName = value; }
        }

        /// <summary>
        /// Specifies or returns the font size usage.
        /// </summary>
        public float FontSize
        {
            get { return InnerText.FontSize; }
            set { InnerText.FontSize = value; }
        }

        /// <summary>
        /// Specifies or returns the font style, such as "Italic", "Bold", or "Regular".
        ///<para>Note: <b>This property is deprecated; use FontStyleART property instead.</b></para>
        /// </summary>
        [System.Obsolete("Use FontStyleART property instead.")] 
        public System.Drawing.FontStyle FontStyle
        {
            // Kept for older callers; it shares the inner font state with FontStyleART.
            get { return InnerText.FontStyle; }
            set { InnerText.FontStyle = value; }
        }

        /// <summary>
        /// Specifies or returns the font style, such as "Italic", "Bold", or "Regular".
        /// </summary>
        public ImGearARTFontStyles FontStyleART
        {
            get { return InnerText.FontStyleART; }
            set { InnerText.FontStyleART = value; }
        }

        /// <summary>
        /// Specifies if font-matching should be disabled. The default value is False, enabling font-matching.
        /// </summary>
        public bool FontDisablePPM
        {
            get { return InnerText.FontDisablePPM; }
            set { InnerText.FontDisablePPM = value; }
        }

#region Local Methods
        /// <summary>
        /// Builds typed text from a legacy record; decoding is done by the inner text mark.
        /// </summary>
        internal ImGearARTTypedText(MarkRecord mmText)
        {
            InnerText = new ImGearARTText(mmText);
        }

        /// <summary>
        /// Writing defers to the inner text mark, so typed text saves the same record fields as
        /// text.
        /// </summary>
        internal override void WriteRecord(MarkRecord mmText)
        {
            InnerText.WriteRecord(mmText);
        }

#endregion
#region Public Methods
        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTTypedText class with a specified rectangle and text, 
        /// specifying the color of the text.
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="text">The text string of the mark.</param>
        /// <param name="textColor">The color of the text.</param>
        public ImGearARTTypedText(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
        {
            // Font, background and border are left to the inner text mark's defaults.
            InnerText = new ImGearARTText(rect, text, textColor);
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTTypedText class with a specified rectangle and text, 
        /// specifying the color of the text, the font name, font size, and the font style.
        /// <para>Note: <b>This overload is deprecated; use the ImGearARTTypedText(IImGearRectangle, String, IImGearRGBQuad, String, float, 
        /// ImGearARTFontStyles) overload instead.</b></para>
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="text">The text string of the mark.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="fontName">The font to use when displaying the text.</param>
        /// <param name="fontSize">The font size to use when displaying the text.</param>
        /// <param name="fontStyle">The system.drawing font style to use when displaying the text.</param>
        [System.Obsolete("Use ImGearARTTypedText(IImGearRectangle, String, IImGearRGBQuad, String, float, ImGearARTFontStyles) overload instead.")] 
        public ImGearARTTypedText(IImGearRectangle rect, string text, IImGearRGBQuad textColor,
                          string fontName, float fontSize, FontStyle fontStyle)
        {
            // The older overload passes no background argument and so reaches a different inner
            // constructor; both use DIRECT_TEXT, no border or pin, and 255 after the false flag.
            InnerText = new ImGearARTText(rect, text, textColor,
                ImGearARTTextType.DIRECT_TEXT, (IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null);
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTTypedText class with a specified rectangle and text, 
        /// specifying the color of the text, the font name, font size, and the font style.
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="text">The text string of the mark.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="fontName">The font to use when displaying the text.</param>
        /// <param name="fontSize">The font size to use when displaying the text.</param>
        /// <param name="fontStyle">The font style to use when displaying the text.</param>
        public ImGearARTTypedText(IImGearRectangle rect, string text, IImGearRGBQuad textColor,
                          string fontName, float fontSize, ImGearARTFontStyles fontStyle)
        {
            // The -1 background selects a transparent background; the extra null callout sets this
            // call apart from the older overload.
            InnerText = new ImGearARTText(rect, text, textColor,
                ImGearARTTextType.DIRECT_TEXT, -1 /* default to transparent background */, (IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null, (ImGearARTCallout)null);
        }


        /// <summary>
        /// The saved state is the inner text mark's state, so typed text restores through the text
        /// path.
        /// </summary>
        internal override Object GetState()
        {
            return InnerText.GetState();
        }

        internal override void DrawMark(DrawContext ac, System.Drawing.Graphics g)
        {
            InnerText.DrawMark(ac, g);
        }

        /// <summary>
        /// Empty so a type change never alters typed text; Type always stays TYPED_TEXT.
        /// </summary>
        internal override void ApplyMarkType(ImGearARTMarkType newType)
        {
        }

        /// <summary>
        /// Moves a typed text mark on a vertical or horizontal line by some offset.
        /// </summary>
        /// <param name="offsetX">Horizontal offset in pixels.</param> 
        /// <param name="offsetY">Vertical offset in pixels.</param> 
        public override void Move(int offsetX, int offsetY)
        {
            // Only the inner text mark holds a position, so moving is forwarded there.
            InnerText.Move(offsetX, offsetY);
        }


        ///<summary>
        /// Called by ART dialog library when we attempt to interactively create a new ImGearARTTypedText mark.
        /// </summary>
        /// <param name="pageView">The display view into which we will be drawing the ART mark.
        /// <seealso cref="ImageGear.Display.ImGearView"/>.</param>
        /// <param name="pageDisplay">ImGearPageDisplay Object</param>
        /// <returns>True we were successful in creating the ART mark.</returns>
        /// <seealso cref="ImageGear.Display.ImGearPageDisplay"/>
        public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
        {
            // Interactive creation is handled by the inner text mark; its result is returned
            // unchanged.
            return InnerText.BeginEdit(pageView, pageDisplay);
        }

        public void EndEdit(IImGearScrollableView pageView)
        {
            InnerText.EndEdit(pageView);
        }

        /// <summary>
        /// Update brackets are forwarded so user data is synced by the inner text mark.
        /// </summary>
        internal override void BeginUpdate()
        {
            InnerText.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            InnerText.EndUpdate();
        }
#endregion
    }
}
