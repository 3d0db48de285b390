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
    /// The ImGearARTTextStamp class allows you to add text to an image that does not use font HDC data. You can assign any valid Windows font to the ImGearARTTextStamp class. It does not matter if you have the actual font installed or not.
    /// <para><b>Formats:</b> CMW, TIFF Annotations</para>
    /// </summary>
    public class ImGearARTTextStamp : ImGearARTMark
    {
        /// <summary>
        /// Every property, edit call and record call on this mark forwards to this inner text mark,
        /// so it must be set by each constructor before any member is used.
        /// </summary>
        internal ImGearARTText InnerText;

        /// <summary>
        /// Selection shape and data come from the inner text mark, so a stamp is selected exactly
        /// like plain text.
        /// </summary>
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

        /// <summary>
        /// The type is fixed as TEXT_STAMP whatever the inner text mark reports, and ApplyMarkType
        /// leaves it unchanged.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get { return ImGearARTMarkType.TEXT_STAMP; }
        }

        /// <summary>
        /// Specifies or returns the text string of the ImGearARTTextStamp object.
        /// </summary>
        public string Text
        {
            get { return InnerText.Text; }
            set { InnerText.Text = value; }
        }

        /// <summary>
        /// Specifies or returns the color of the ImGearARTTextStamp text.
        /// </summary>
        public IImGearRGBQuad TextColor
        {
            get { return InnerText.TextColor; }
            set { InnerText.TextColor = value; }
        }

        /// <summary>
        /// Specifies or returns the horizontal position of the ImGearARTTextStamp object from the top left corner of the image.
        /// </summary>
        public int X
        {
            get { return InnerText.X; }
            set { InnerText.X = value; }
        }

        /// <summary>
        /// Specifies or returns the vertical position of the ImGearARTTextStamp object from the top left corner of the image.
        /// </summary>
        public int Y
        {
            get { return InnerText.Y; }
            set { InnerText.Y = value; }
        }

        /// <summary>
        /// Specifies or returns the width of the ImGearARTTextStamp object, relative to its horizontal position along the X axis of the image.
        /// </summary>
        public int Width
        {
            get { return InnerText.Width; }
            set { InnerText.Width = value; }
        }

        /// <summary>
        /// Specifies or returns the height of the ImGearARTTextStamp object, relative to its vertical position along the Y axis of the image.
        /// </summary>
        public int Height
        {
            get { return InnerText.Height; }
            set { InnerText.Height = value; }
        }

        /// <summary>
        /// Bounds come from the inner text mark; X, Y, Width and Height here read and write the
        /// same values.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            get { return InnerText.Bounds; }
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
            // The size is passed through unchanged; the inner text mark decides how it is scaled
            // when drawn.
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
            // Kept only for older callers; it reads and writes the same inner font state as
            // FontStyleART.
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
        /// Builds the stamp from a legacy record; all decoding of the record happens in the inner
        /// text mark.
        /// </summary>
        internal ImGearARTTextStamp(MarkRecord mmText)
        {
            InnerText = new ImGearARTText(mmText);
        }

        /// <summary>
        /// Writing defers wholly to the inner text mark, so a stamp saves the same record fields as
        /// that text mark.
        /// </summary>
        internal override void WriteRecord(MarkRecord mmText)
        {
            InnerText.WriteRecord(mmText);
        }
#endregion

#region Public Methods
        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTTextStamp class with a specified bounding rectangle and text string.
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="text">The text string of the mark.</param>
        /// <param name="textColor">The color of the text.</param>
        public ImGearARTTextStamp(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
        {
            // The short overload leaves font, background, border and pin to the inner text mark's
            // own defaults.
            InnerText = new ImGearARTText(rect, text, textColor);
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTTextStamp class with a specified bounding rectangle and text string, specifying the color, font, font size, and font-style of the displayed text.
        /// <para>Note: <b>This overload is deprecated; use the ImGearARTTextStamp(IImGearRectangle, String, IImGearRGBQuad, String, float, ImGearARTFontStyles) overload instead.</b></para>
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="text">The text string of the mark.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="fontName">The font to use when displaying the text.</param>
        /// <param name="fontSize">The font size to use when displaying the text.</param>
        /// <param name="fontStyle">The system.drawing font style to use when displaying the text.</param>
        [System.Obsolete("Use ImGearARTTextStamp(IImGearRectangle, String, IImGearRGBQuad, String, float, ImGearARTFontStyles) overload instead.")] 
        public ImGearARTTextStamp(IImGearRectangle rect, string text, IImGearRGBQuad textColor,
                          string fontName, float fontSize, FontStyle fontStyle)
        {
            // The older overload passes no background argument, so it reaches a different inner
            // constructor than the ART font style overload; both use DIRECT_TEXT, no border or
            // pin, and 255 for the value after the false flag.
            InnerText = new ImGearARTText(rect, text, textColor,
                ImGearARTTextType.DIRECT_TEXT, (IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null);
        }

        /// <summary>
        /// Creates and initializes a new instance of the ImGearARTTextStamp class with a specified bounding rectangle and text string, specifying the color, font, font size, and font-style of the displayed text.
        /// </summary>
        /// <param name="rect">The bounding rectangle of the mark.</param>
        /// <param name="text">The text string of the mark.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="fontName">The font to use when displaying the text.</param>
        /// <param name="fontSize">The font size to use when displaying the text.</param>
        /// <param name="fontStyle">The font style to use when displaying the text.</param>
        public ImGearARTTextStamp(IImGearRectangle rect, string text, IImGearRGBQuad textColor,
                          string fontName, float fontSize, ImGearARTFontStyles fontStyle)
        {
            // The -1 background value selects a transparent background; the null callout is the
            // only extra argument over the older overload.
            InnerText = new ImGearARTText(rect, text, textColor,
                ImGearARTTextType.DIRECT_TEXT, -1 /* default to transparent background */, (IImGearRGBQuad)null, (ImGearARTBorder)null, false, 255, fontName, fontSize, fontStyle, (ImGearARTPin)null, (ImGearARTCallout)null);
        }      

        /// <summary>
        /// The saved state is the inner text mark's state, so a stamp restores through the same
        /// path as text.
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
        /// Left empty on purpose so a type change never alters a stamp; Type always stays
        /// TEXT_STAMP.
        /// </summary>
        internal override void ApplyMarkType(ImGearARTMarkType newType)
        {
        }

        /// <summary>
        /// Moves a text mark on a vertical or horizontal line by some offset.
        /// </summary>
        /// <param name="offsetX">Horizontal offset in pixels.</param> 
        /// <param name="offsetY">Vertical offset in pixels.</param> 
        public override void Move(int offsetX, int offsetY)
        {
            // Moving shifts only the inner text mark, since this class holds no position of its
            // own.
            InnerText.Move(offsetX, offsetY);
        }


        ///<summary>
        /// Called by ART dialog library when we attempt to interactively create a new ImGearARTTextStamp mark.
        /// </summary>
        /// <param name="pageView">The display view into which we will be drawing the ART mark.
        /// <seealso cref="ImageGear.Display.ImGearView"/>.</param>
        /// <param name="pageDisplay">ImGearPageDisplay Object</param>
        /// <returns>True we were successful in creating the ART mark.</returns>
        /// <seealso cref="ImageGear.Display.ImGearPageDisplay"/>
        public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
        {
            // Interactive creation is handled by the inner text mark; the return value is passed
            // back unchanged.
            return InnerText.BeginEdit(pageView, pageDisplay);
        }

        public void EndEdit(IImGearScrollableView pageView)
        {
            InnerText.EndEdit(pageView);
        }

        /// <summary>
        /// Update brackets are forwarded so user data is synced by the inner text mark, not by this
        /// wrapper.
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
