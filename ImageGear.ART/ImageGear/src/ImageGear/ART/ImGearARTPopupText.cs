using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Text;
using System.ComponentModel;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Represents a popuptext mark.
    /// </summary>
	public class ImGearARTPopupText : ImGearARTMark, IImGearARTPopupText
    {
        private IImGearPageDisplay _anchorPageDisplay;
        private bool _isOpen = false;
        private ImGearARTText _art_text = null;
        private string _actualText = null;
        private ImGearARTPopupTextXML _popuptextxml = XmlConverter.CreatePopupTextXml();

        #region Constructors
        internal ImGearARTPopupText(ImGearARTPopupTextXML popuptextxml)
            : base(ImGearARTMarkType.POPUPTEXT)
        {
            _popuptextxml = popuptextxml;
            if (TextType == ImGearARTTextType.FILE_NAME)
                ReLoadAnotherFile();
        }

        /// <summary>
        /// Create a new Text Popup mark.
        /// </summary>
        /// <param name="rect">The bounds of the popup text box.</param>
        /// <param name="text">The text that should be displayed in the box.</param>
        /// <param name="textColor">The color of the text.</param>
        public ImGearARTPopupText(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
            : base(ImGearARTMarkType.POPUPTEXT)
        {
            _popuptextxml.Bounds = XmlConverter.ToXmlRectangle(rect);
            this.TextColor = textColor;
            this.Text = text;
            if (TextType == ImGearARTTextType.FILE_NAME)
                ReLoadAnotherFile();
        }


        /// <summary>
        /// Create a new popup text mark.
        /// </summary>
        /// <param name="rect">The bounds of the mark.</param>
        /// <param name="text">The text to display.</param>
        /// <param name="textColor">The color of the text.</param>
        /// <param name="textType">The type of text.</param>
        /// <param name="textOpacity">The opacity of the text.</param>
        /// <param name="fillColor">The fill color of the mark.</param>
        /// <param name="border">The border par of the mark.</param>
        /// <param name="isBorderShaded">The value indicationg whether the border is shaded. Currently, it's ignored.</param>    
        /// <param name="opacity">The opaciy of the mark.</param>
        /// <param name="fontName">The name of the font.</param>
        /// <param name="fontSize">The size of the font.</param>
        /// <param name="fontStyle">The style of the font.</param>
        /// <param name="pin">This is currently ignored.</param>
        /// <param name="callout">This is currenty ignored</param>
        public ImGearARTPopupText(IImGearRectangle rect, string text, IImGearRGBQuad textColor, ImGearARTTextType textType, int textOpacity,
            IImGearRGBQuad fillColor, ImGearARTBorder border, bool isBorderShaded, int opacity,
            string fontName, float fontSize, ImGearARTFontStyles fontStyle,
            ImGearARTPin pin, ImGearARTCallout callout)
            : base(ImGearARTMarkType.POPUPTEXT)
        {
            _popuptextxml.Bounds = XmlConverter.ToXmlRectangle(rect);
            this.TextColor = textColor;
            this.Text = text;
            this.TextType = textType;
            this.TextOpacity = textOpacity;
            this.FillColor = fillColor;
            this.Border = border;
            this.Opacity = opacity;
            this.FontName = fontName;
            this.FontSize = fontSize;
            this.FontStyleART = fontStyle;
            if (TextType == ImGearARTTextType.FILE_NAME)
                ReLoadAnotherFile();
        }

        #endregion

        #region Public properties

        /// <summary>
        /// Gets the kind of selection indicator that should be displayed when this mark is selected in output devices that include active
        /// selection indicators.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public override ImGearARTSelectionType SelectionType
        {
            get 
            {
                VerifyAccessRights(ImGearARTAccessRights.View);   
                return ImGearARTSelectionType.Rectangle;
            }
        }        

        /// <summary>
        /// Gets or sets the x coordinate of the bounding rectangle of the popup text box.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int X
        {
            get
            { 
                VerifyAccessRights(ImGearARTAccessRights.View);  
                return _popuptextxml.Bounds.X; 
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Move);
                if (_popuptextxml.Bounds.X != value)
                {
                    _popuptextxml.Bounds.X = value;
                    OnPropertyChanged("X");
                }
            }
        }

        /// <summary>
        /// Gets or sets the y coordinate of the bounding rectangle of the popup text box.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int Y
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Bounds.Y;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Move);
                if (_popuptextxml.Bounds.Y != value)
                {
                    _popuptextxml.Bounds.Y = value;
                    OnPropertyChanged("Y");
                }
            }
        }

        /// <summary>
        /// Gets or sets the width of the bounding rectangle of the popup text box.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int Width
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Bounds.Width;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Resize);
                if (_popuptextxml.Bounds.Width != value)
                {
                    _popuptextxml.Bounds.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Gets or sets the height of the bounding rectangle of the popup text box.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int Height
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Bounds.Height;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Resize);
                if (_popuptextxml.Bounds.Height != value)
                {
                    _popuptextxml.Bounds.Height = value;
                    OnPropertyChanged("Height");
                }
            }
        }
        
        /// <summary>
        /// Gets or sets the x coordinate of the mark's anchor point. This anchor point is used to position the open side of the popup text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int AnchorX
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.AnchorX;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.AnchorX != value)
                {
                    _popuptextxml.AnchorX = value;
                    OnPropertyChanged("AnchorX");
                }
            }
        }

        /// <summary>
        /// Gets or sets the y coordinate of the mark's anchor point. This anchor point is used to position the open side of the popup text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int AnchorY
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.AnchorY;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.AnchorY != value)
                {
                    _popuptextxml.AnchorY = value;
                    OnPropertyChanged("AnchorY");
                }
            }
        }

        /// <summary>
        /// Gets or sets a value that determines whether the mark is visible or not.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public override bool Visible
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Mark.Visible;
            }
            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Mark.Visible != value)
                {
                    _popuptextxml.Mark.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Gets the type of the mark.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public override ImGearARTMarkType Type
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return (ImGearARTMarkType)(_popuptextxml.Mark.Type);
            }
        }
        
        /// <summary>
        /// Gets or sets the orientation of the popup text.  The popup text rotates relative to its orientation.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearOrientationModes Orientation
        { 
            get 
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return (ImGearOrientationModes)(_popuptextxml.Orientation);
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Orientation != (int)value)
                {
                    _popuptextxml.Orientation = (int)value;
                    OnPropertyChanged("Orientation");
                }
            }
        }

        /// <summary>
        /// Gets or sets the horizontal alignment of the text within the bounds of the popup text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearAlignmentHModes AlignmentH
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return (ImGearAlignmentHModes)(_popuptextxml.Alignment & 240);
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Alignment != (int)value)
                {
                    _popuptextxml.Alignment = (int)AlignmentV |
                        (int)value;
                    OnPropertyChanged("AlignmentH");
                }
            }
        }

        /// <summary>
        /// Gets or sets the vertical alignment of the text within the bounds of the popup text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearAlignmentVModes AlignmentV
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return (ImGearAlignmentVModes)(_popuptextxml.Alignment & 15);
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Alignment != (int)value)
                {
                    _popuptextxml.Alignment = (int)AlignmentH |
                       (int)value;
                    OnPropertyChanged("AlignmentV");
                }
            }
        }

        /// <summary>
        /// Gets or sets the value that determines whether the size of the popup text is automatically adujusted to content.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public bool AutoSize
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.AutoSize;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                _popuptextxml.AutoSize = value;
                OnPropertyChanged("AutoSize");
            }
        }

        /// <summary>
        /// Gets or sets the padding of the popup text.  This padding determines the amount of space between the interior edge of the popup
        /// text and the text that it contains.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearARTThickness Padding
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                if (_popuptextxml.Padding != null)
                    return new ImGearARTThickness(_popuptextxml.Padding.Left,
                        _popuptextxml.Padding.Top,
                        _popuptextxml.Padding.Right,
                        _popuptextxml.Padding.Bottom);
                else
                    return new ImGearARTThickness();
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Padding == null)
                    _popuptextxml.Padding = new ImGearARTXMLthickness();
                _popuptextxml.Padding.Left = value.Left;
                _popuptextxml.Padding.Top = value.Top;
                _popuptextxml.Padding.Right = value.Right;
                _popuptextxml.Padding.Bottom = value.Bottom;
                OnPropertyChanged("Padding");
            }
        }

        /// <summary>
        /// Gets or sets the text displayed in the popup text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public string Text
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Text;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Text != value)
                {
                    _popuptextxml.Text = value;
                    if (TextType == ImGearARTTextType.FILE_NAME)
                        ReLoadAnotherFile();
                    OnPropertyChanged("Text");
                }
            }
        }

        /// <summary>
        /// Gets the text of the popup text.
        /// The difference between Text and ActualText is the following:
        /// String assigned to the Text property is actually the file name of a file that contains the text.
        /// String that you can get from the ActualText property is the actual text in in that file. This is useful if the TextType Property
        /// of the popup text is set proporly.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public string ActualText
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                if (TextType == ImGearARTTextType.FILE_NAME)
                    return _actualText;
                else
                    return Text;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (Text != value)
                {
                    if (TextType == ImGearARTTextType.FILE_NAME)
                        _actualText = value;
                    else
                        Text = value;
                    OnPropertyChanged("ActualText");
                }
            }
        }

        /// <summary>
        /// Gets or sets the type of popup text.  There are two types of popup text: ASCII and FILE_NAME.
        /// ASCII popup text's Duplicate method will copy the text from the source popup text and place it in the target popup text.
        /// FILE_NAME popup text's Duplicate method will copy the source popup text's text file path. This means that the
        /// two popup texts (source and target) references the same text file.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearARTTextType TextType
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return (ImGearARTTextType)(_popuptextxml.TextType);
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.TextType != (int)value)
                {
                    _popuptextxml.TextType = (int)value;
                    if (TextType == ImGearARTTextType.FILE_NAME)
                        ReLoadAnotherFile();
                    OnPropertyChanged("TextType");
                }
            }
        }

        /// <summary>
        /// Gets or sets the foreground color of the popup text after the popup text has been flattened. The text color
        /// will be stored as text to be visible enough for the fill color the text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public IImGearRGBQuad TextColor
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(_popuptextxml.TextColor);                
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb xmlrgb = XmlConverter.ToXmlColor(value);
                if (_popuptextxml.TextColor != xmlrgb)
                {
                    _popuptextxml.TextColor = xmlrgb;
                    OnPropertyChanged("TextColor");
                }
            }
        }

        /// <summary>
        /// Gets or sets the bounding rectangle for the popup text box.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public override ImGearRectangle Bounds
        {
            get 
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return XmlConverter.ToXmlBounds(_popuptextxml.Bounds); 
            }
        }

        /// <summary>
        /// Gets or sets the color that fills the popup text.  When this value is set to NULL, the popup text's will be transparent meaning that
        /// it will just have the text.  This is equal to not being visible at all.  But, the mark will still be hittable.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public IImGearRGBQuad FillColor
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(_popuptextxml.FillColor);
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);                
                ImGearARTXMLrgb xmlrgb = XmlConverter.ToXmlColor(value);
                if (_popuptextxml.FillColor != xmlrgb)
                {
                    _popuptextxml.FillColor = xmlrgb;
                    OnPropertyChanged("FillColor");
                }
            }
        }

        /// <summary>
        /// Gets or sets the border (outline) of the popup text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearARTBorder Border
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                ImGearARTBorder IGBorder = XmlConverter.FromXmlBorder(_popuptextxml.Border);
                if (IGBorder != null)
                    IGBorder.PropertyChanged += new PropertyChangedEventHandler(Border_PropertyChanged);
                return IGBorder;                
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (value != null)
                {
                    if (_popuptextxml.Border != value.xmlLine)
                    {
                        _popuptextxml.Border = value.xmlLine;
                        OnPropertyChanged("Border");
                    }
                }
                else
                    if (_popuptextxml.Border != null)
                {                    
                    _popuptextxml.Border = null;
                    OnPropertyChanged("Border");
                }
            }
        }

        private void Border_PropertyChanged(object sender, PropertyChangedEventArgs args)
        {
            if (((ImGearARTBorder)sender).xmlLine == _popuptextxml.Border)
                OnPropertyChanged("Border");
        }

        /// <summary>
        /// Gets or sets the opacity of the popup text box. 0 is fully transparent and 255 is opaque.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int Opacity
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Opacity;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Opacity != value)
                {
                    _popuptextxml.Opacity = value;
                    OnPropertyChanged("Opacity");
                }
            }
        }

        /// <summary>
        /// Gets or sets the opacity of the text. 0 is fully transparent and 255 is opaque.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public int TextOpacity
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                if (_popuptextxml.TextOpacity >= 0)
                    return _popuptextxml.TextOpacity;
                else
                    return Opacity;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.TextOpacity != value)
                {
                    _popuptextxml.TextOpacity = value;
                    OnPropertyChanged("TextOpacity");
                }
            }
        }

        /// <summary>
        /// Gets or sets the name of the text's font typeface.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public string FontName
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Font.Name;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Font.Name != value)
                {
                    _popuptextxml.Font.Name = value;
                    OnPropertyChanged("FontName");
                }
            }
        }

        /// <summary>
        /// Gets or sets the font size (in points) of the text.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public float FontSize
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Font.Size;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Font.Size != value)
                {
                    _popuptextxml.Font.Size = value;
                    OnPropertyChanged("FontSize");
                }
            }
        }

        /// <summary>
        /// Gets or sets a value that determines if the font is bold, italic, underline or strikethrough. Multiple values can be
        /// OR'd together for multiple effects.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearARTFontStyles FontStyleART
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return (ImGearARTFontStyles)(_popuptextxml.Font.Style);
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Font.Style != (int)value)
                {
                    _popuptextxml.Font.Style = (int)value;
                    OnPropertyChanged("FontStyleART");
                }
            }
        }

        /// <summary>
        /// Gets or sets the value indicating whether PPM should be disabled when rendering text. When PPM is disabled an aliasing
        /// effect may occur, although in most cases this won't be noticeable.
        /// </summary>
        /// <remarks>
        /// When printing a popup mark, GDI+ uses the current printer resolution in pixels per inch (PPI) as the resolution to use when rendering
        /// text regardless of the PPM value. This behavior can cause the text to be rendered smaller than it appears on screen.
        /// </remarks>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public bool FontDisablePPM
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _popuptextxml.Font.DisablePPM;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.Font.DisablePPM != value)
                {
                    _popuptextxml.Font.DisablePPM = value;
                    OnPropertyChanged("FontDisablePPM");
                }
            }
        }

        /// <summary>
        /// Gets or sets the way that text is trimmed to fit to the popup.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public ImGearARTTextTrimming TextTrimming
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return (ImGearARTTextTrimming)(_popuptextxml.TextTrimming);
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                if (_popuptextxml.TextTrimming != (int)value)
                {
                    _popuptextxml.TextTrimming = (int)value;
                    OnPropertyChanged("TextTrimming");
                }
            }
        }

        /// <summary>
        /// Gets or sets a value that determines if the popup text is open or not.
        /// </summary>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public bool IsOpen
        {
            get
            {
                VerifyAccessRights(ImGearARTAccessRights.View);
                return _isOpen;
            }

            set
            {
                VerifyAccessRights(ImGearARTAccessRights.Edit);
                _isOpen = value;
                OnPropertyChanged("IsOpen");
            }
        }
        #endregion

        #region Internal methods

        internal override void FillRenderState(MarkRecord args)
        {
            //1. Bounds
            args.RectReturnType = XmlConverter.ToXmlBounds(_popuptextxml.Bounds);
            //2. Text Color
            args.ReturnType1 = new ImGearRGBQuad(this.TextColor);
            //4. border width & style
            if (Border!= null)
            {
                args.intArg1 = Border.Width;
                args.intArg2 = (int)Border.Style;
            }
            //3. opacity
            if (Opacity < 255)
                args.intArg4 = 1;
            //5. font
            XmlConverter.ApplyXmlFont(_popuptextxml.Font, args);
            //6. Text
            ButtonRecord missingargsarg = new ButtonRecord();
            missingargsarg.StringArg1 = this.Text;
            args.Parent(StringTable.GetString2(403), missingargsarg);
        }

        internal ImGearARTPopupTextXML GetMarkXml()
        {
            return _popuptextxml;
        }
        internal override object GetXmlObject()
        {
            return GetMarkXml();
        }

        private void ReLoadAnotherFile()
        {
            try
            {
                if (File.Exists(this.Text))
                {
                    using (FileStream fs = File.OpenRead(this.Text))
                    {
                        byte[] b = new byte[fs.Length];
                        UTF8Encoding temp = new UTF8Encoding(true);                       
                        fs.Read(b, 0, b.Length);
                        _actualText = temp.GetString(b);
                    }
                }
                else
                    _actualText = this.Text;
            }
            catch (Exception)
            {
                _actualText = this.Text;
            }

        }

        internal override void Draw(RenderContext state, Graphics gr)
        {
            ImGearRectangle bounds = new ImGearRectangle(this.Bounds);
            Rectangle rect = state.DisplayRect.ToDeviceRect(bounds);
             //draw the marker
            if (state.AnnotationImagingContext != null)
            {
                if (_anchorPageDisplay == null)
				{
                    _anchorPageDisplay = new ImGearPageDisplay((ImGearPage)state.AnnotationImagingContext,
						ImGearPageDisplay.GetDefaultContextFlags());
				}
                else if (_anchorPageDisplay.Page != state.AnnotationImagingContext)
				{
					_anchorPageDisplay.Page = (ImGearPage)state.AnnotationImagingContext;
				}
            }
            else	//drop the obsolete page image
                _anchorPageDisplay = null;
            //deliver the anchor point
            Point deviceAnchor = state.DisplayRect.ToDevicePoint(new ImGearPoint(Bounds.Left + AnchorX, Bounds.Top + AnchorY));
            //create image
            if (_anchorPageDisplay != null)
            {

                int width = _anchorPageDisplay.Page.DIB.Width;
                int height = _anchorPageDisplay.Page.DIB.Height;

                _anchorPageDisplay.Layout.DeviceRect.Left = deviceAnchor.X - width/2;
                _anchorPageDisplay.Layout.DeviceRect.Top = deviceAnchor.Y - height/2;
                _anchorPageDisplay.Layout.DeviceRect.Right = deviceAnchor.X + width/2;
                _anchorPageDisplay.Layout.DeviceRect.Bottom = deviceAnchor.Y + height/2;
                _anchorPageDisplay.Layout.ClipRect.Left = deviceAnchor.X - width/2;
                _anchorPageDisplay.Layout.ClipRect.Top = deviceAnchor.Y - height/2;
                _anchorPageDisplay.Layout.ClipRect.Right = deviceAnchor.X + width/2;
                _anchorPageDisplay.Layout.ClipRect.Bottom = deviceAnchor.Y + height/2;
                //the display is transparent
                _anchorPageDisplay.Background.Mode = ImGearBackgroundModes.TRANSPARENT;
                _anchorPageDisplay.Layout.FitMode = ImGearFitModes.APPEND;

                if (_anchorPageDisplay.InternalUseOnly() is ImGearPageDisplay)
                {
					ImGearPageDisplay dp = (ImGearPageDisplay)_anchorPageDisplay.InternalUseOnly();
                    dp.RenderToDC(state.DC, gr, state.Matrix, false, state.RenderArguments);
                    
                }
            }
            else //draw resource annotation image
            {
                System.Reflection.Assembly myAssembly;
                myAssembly = Assembly.GetExecutingAssembly();
                using (Stream stream = myAssembly.GetManifestResourceStream("ImageGear.ART.resources.TextPopup.img"))
                using (Image myimg = Image.FromStream(stream))
                {
                    IImGearSize imgSize = GetPageSize();
                    Rectangle rect_src = new Rectangle(0, 0, myimg.Width, myimg.Height);
                    Rectangle rect_dest = new Rectangle(deviceAnchor.X - imgSize.cX / 2, deviceAnchor.Y - imgSize.cY / 2, imgSize.cX, imgSize.cY);
                    gr.DrawImage(myimg, rect_dest, rect_src, GraphicsUnit.Pixel);
                }
            }
            
            if (IsOpen)
            {
                ImGearARTText text = CreateEditableText();
                text.Draw(state, gr);
                SetBounds(text.X, text.Y, text.Width, text.Height);
            }
                
        }

       

        internal override void DrawOverlay(RenderContext state, Graphics gr)
        {
            base.DrawOverlay(state, gr);
        }

        internal override void ProcessInteraction(MarkVisitor frameworks, ViewSettings settings,
            CoordinateMapper mapper)
        {
            if (frameworks != null)
                frameworks.InternalPopupFrameworkRead(this, settings, mapper, ref _anchorPageDisplay);
        }

        internal override ImGearARTMarkHitTest HitTestInteractive(ImGearDoublePoint virtualPoint, 
            ViewSettings settings, CoordinateMapper mapper, Boolean IsForFullRendering)
        {
            MarkVisitor frameworks = ImGearARTPage.defaultPageHolder;
            if (frameworks != null)
                return frameworks.InternalPopupFrameworkHitTest(this, virtualPoint, settings, mapper, IsForFullRendering);
            return ImGearARTMarkHitTest.OUTSIDE;
        }

        /// <summary>
        /// To test hitting: first test the anchor rectangle if the point is inside of that rectangle
        /// return ONMARK, else test if the text box is opened and the point is in
        /// its rectangle then return ONMARK, else return OUTSIDE.
        /// </summary>
        internal override ImGearARTMarkHitTest HitTestPoint(ImGearPoint point, RenderContext state, Boolean ForFullRendering)
        {
            Point deviceStamp = state.DisplayRect.ToDevicePoint(new ImGearPoint(this.X + AnchorX, this.Y + AnchorY));
            IImGearSize imgSize = GetPageSize();
            ImGearRectangle anR = new ImGearRectangle(deviceStamp.X - imgSize.cX/2, deviceStamp.Y - imgSize.cY/2,
                imgSize.cX, imgSize.cY);
            Rectangle openrect = state.DisplayRect.ToDeviceRect(this.Bounds);
            Point p = new Point(point.X, point.Y);
            if (anR.Contains(point))
                return ImGearARTMarkHitTest.ONMARK;
            else if (IsOpen && openrect.Contains(p))
                return ImGearARTMarkHitTest.ONMARK;
            else                
                return ImGearARTMarkHitTest.OUTSIDE;
        }

        internal override void SetMarkType(ImGearARTMarkType type)
        {
            _popuptextxml.Mark.Type = (int)type;
        }

        internal override void SaveUserData()
        {
            if (_popuptextxml != null && _popuptextxml.Mark != null)
            {
                _popuptextxml.Mark.UserData = SerializeUserObject();
                UpdateBoundsInfoInUserData(_popuptextxml.Mark);
            }
        }

        internal override void LoadUserData(LoadContext datamodel)
        {
            _user_object = null;
            if (_popuptextxml != null && _popuptextxml.Mark != null)
            {
                if (_popuptextxml.Mark.UserData != null && _popuptextxml.Mark.UserData.Length > 0)
                {
                    DeserializeUserObject(_popuptextxml.Mark.UserData);
                    RestoreBoundsInfoInUserData(_popuptextxml.Mark);
                }
            }
        }

        internal IImGearSize GetPageSize()
        {
            if (_anchorPageDisplay != null)
            {
                if (_anchorPageDisplay.Page != null)
                {
                    if (_anchorPageDisplay.Page.DIB != null)
                    {
                        ImGearSize imgSize = new ImGearSize();
						imgSize.cX = _anchorPageDisplay.Page.DIB.Width;
						imgSize.cY = _anchorPageDisplay.Page.DIB.Height;
                        return imgSize;
                    }
                }
            }
            //resource annotation image
            ImGearSize simg = new ImGearSize();
            simg.cX = 31;
            simg.cY = 26;
            return simg;
        }

        internal ImGearARTText CreateEditableText()
        {
            //calculate bounds
            int anchorX = this.X;
            int anchorY = this.Y;
            ImGearARTXMLrect bounds = new ImGearARTXMLrect();
            bounds.X = anchorX ;
            bounds.Y = anchorY ;
            bounds.Width = this.Width;
            bounds.Height = this.Height;
            //Get the xml object from this popuptext.
            ImGearARTPopupTextXML popuptextxml = (ImGearARTPopupTextXML)this.GetXmlObject();
            //create art_text xml object
            ImGearARTTextXML textxml = new ImGearARTTextXML();
            textxml.Alignment = popuptextxml.Alignment;
            textxml.Border = popuptextxml.Border;
            textxml.Bounds = bounds;
            textxml.FillColor = popuptextxml.FillColor;
            textxml.Font = popuptextxml.Font;
            textxml.AutoSize = popuptextxml.AutoSize;
            textxml.Mark = popuptextxml.Mark;
            textxml.Opacity = popuptextxml.Opacity;
            textxml.Orientation = popuptextxml.Orientation;
            textxml.Padding = popuptextxml.Padding;
            textxml.Text = popuptextxml.Text;
            textxml.TextColor = popuptextxml.TextColor;
            textxml.TextOpacity = popuptextxml.TextOpacity;
            textxml.TextTrimming = popuptextxml.TextTrimming;
            textxml.TextType = popuptextxml.TextType;            
            //return the art_text to be opened.
            return new ImGearARTText(textxml);
        }

        internal void SetBounds(int X, int Y, int Width, int Height)
        {
            if (_popuptextxml.Bounds.X != X)
            {
                _popuptextxml.Bounds.X = X;
                OnPropertyChanged("X");
            }

            if (_popuptextxml.Bounds.Y != Y)
            {
                _popuptextxml.Bounds.Y = Y;
                OnPropertyChanged("Y");
            }

            if (_popuptextxml.Bounds.Width != Width)
            {
                _popuptextxml.Bounds.Width = Width;
                OnPropertyChanged("Width");
            }

            if (_popuptextxml.Bounds.Height != Height)
            {
                _popuptextxml.Bounds.Height = Height;
                OnPropertyChanged("Height");
            }
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Move the popup text's bounding rectangle along the x or y axis.
        /// </summary>
        /// <param name="offsetX">The amount to move the mark along the x axis, in pixels.</param>
        /// <param name="offsetY">The amount to move the mark along the y axis, in pixels.</param>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public override void Move(int offsetX, int offsetY)
        {
            VerifyAccessRights(ImGearARTAccessRights.Move);
            _popuptextxml.Bounds.X += offsetX;
            _popuptextxml.Bounds.Y += offsetY;
            if (offsetX != 0)
                OnPropertyChanged("X");
            if (offsetY != 0)
                OnPropertyChanged("Y");
        }

        /// <summary>
        /// Rotate the popup text's bounding rectangle around the center of the image.
        /// </summary>
        /// <param name="center">The point around which the mark should be rotated.</param>
        /// <param name="rotationAngle">The rotation angle.</param>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            ImGearRectangle rect = XmlConverter.ToXmlBounds(_popuptextxml.Bounds);
            ImGearPoint anchor = new ImGearPoint(_popuptextxml.Bounds.X + _popuptextxml.AnchorX,
                _popuptextxml.Bounds.Y + _popuptextxml.AnchorY);

            rect = ImGearARTMark.RotateRectangle(center, rect, rotationAngle);
            anchor = ImGearARTMark.RotatePoint(center, anchor, rotationAngle);
            X = rect.Left;
            Y = rect.Top;
            Width = rect.Width;
            Height = rect.Height;
            AnchorX = anchor.X - rect.Left;
            AnchorY = anchor.Y - rect.Top;

            Orientation = RotateOrientation((ImGearOrientationModes)_popuptextxml.Orientation,
                rotationAngle);
            
        }


        /// <summary>
        /// Flip the popup text's bounding rectangle around the center of the image.
        /// </summary>
        /// <param name="center">The point around which the mark should be flipped.</param>
        /// <param name="flipMode">The flip mode.</param>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            ImGearRectangle rect = XmlConverter.ToXmlBounds(_popuptextxml.Bounds);
            ImGearPoint anchor = new ImGearPoint(_popuptextxml.Bounds.X + _popuptextxml.AnchorX,
                _popuptextxml.Bounds.Y + _popuptextxml.AnchorY);

            rect = ImGearARTMark.FlipRectangle(center, rect, flipMode);
            anchor = ImGearARTMark.FlipPoint(center, anchor, flipMode);
            X = rect.Left;
            Y = rect.Top;
            Width = rect.Width;
            Height = rect.Height;
            AnchorX = anchor.X - rect.Left;
            AnchorY = anchor.Y - rect.Top;
            Orientation = RotateOrientation((ImGearOrientationModes)_popuptextxml.Orientation,
                flipMode);
        }

        /// <summary>
        /// Gets the bounding rectangle, which includes the mark and its selection indicators as the mark is rendered with a
        /// specified ImGearPageDisplay object.
        /// </summary>
        /// <param name="pageDisplay">The page display.</param>
        /// <returns>The bounding rectangle of the rendered mark.</returns>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        /// <exception cref="ImGearARTInvalidArgumentException">The argument that has been specified in the invocation is not valid.</exception>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            MarkGeometry dr = new MarkGeometry(pageDisplay);
            int imgWidth = 31;
            int imgHeigth = 26;

            //obtain the resource image
            System.Reflection.Assembly myAssembly;
            myAssembly = Assembly.GetExecutingAssembly();
            using (Stream stream = myAssembly.GetManifestResourceStream("ImageGear.ART.resources.TextPopup.img"))
            {
                if (stream != null)
                {
                    Image myimg = Image.FromStream(stream);
                    imgWidth = myimg.Width;
                    imgHeigth = myimg.Height;
                }
            }
            float scale = CoordinateMapper.ScreenDpi / CoordinateMapper.PointsPerInch;
            imgWidth = (int)(imgWidth * scale);
            imgHeigth = (int)(imgHeigth * scale);
            //deliver the anchor point
            int anchorX = this.X + AnchorX;
            int anchorY = this.Y + AnchorY;
            dr.AddPoint(new ImGearPoint(anchorX - imgWidth / 2 - 1, anchorY - imgHeigth / 2 - 1));
            dr.AddPoint(new ImGearPoint(anchorX + imgWidth/2 + 1, anchorY + imgHeigth/2 + 1));
            if (IsOpen)
            {
                int offset = 0;
                if (Border != null && Border.Color != null && Border.Width > 0)
                    offset = (Border.Width / 2 + 1);
                dr.AddPoint(new ImGearPoint(X - offset, Y - offset));
                dr.AddPoint(new ImGearPoint(X + Width + offset, Y + Height + offset));
                dr.AddSelectionPoints(this.SelectionType, this.SelectionPoints, 4, this.Bounds, 4);
            }
            return dr.GetBounds();
        }

        /// <summary>
        /// Enter the edit mode for the popup text.
        /// </summary>
        /// <remarks>
        /// The app should use this method when it agrees with the user editing the box. Once the app calls this method, it should create a control that 
        /// allows to display the mark's text, and allows the user to type new text. Use this method for popup text only.
        /// </remarks>
        /// <param name="pageView">The pageView where the user task makes action.</param>
        /// <param name="pageDisplay">The pageDisplay associated with the page this text mark belongs to.</param>        
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        /// <exception cref="ImGearARTInvalidArgumentException">An argument specified in the method invocation is invalid.</exception>
        public bool BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
        {
            VerifyAccessRights(ImGearARTAccessRights.Edit);
            _art_text = CreateEditableText();
            return _art_text.BeginEdit(pageView, pageDisplay);
        }

        /// <summary>
        /// Exit from the edit mode for the popup text.
        /// </summary>
        /// <remarks>
        /// Tha app calls this method after EndEdit is called. After the app calls this method, the control that enabled a user to edit the text may be removed.
        /// </remarks>
        /// <param name="pageView">The pageView where the user task makes action.</param>
        /// <exception cref="ImGearARTInvalidAccessException">ART main license is not purchased.</exception>
        /// <exception cref="ImGearARTInvalidArgumentException">An argument specified in the method invocation is invalid.</exception>
        public void EndEdit(IImGearScrollableView pageView)
        {
            VerifyAccessRights(ImGearARTAccessRights.Edit);
            if (_art_text != null)
            {
                _art_text.EndEdit(pageView);
                ActualText = _art_text.ActualText;
                _art_text = null;
            }
        }        
        #endregion        
    }

    #region CreatingPage Event to support POPUPTEXT type preclude
    /// <summary>
    /// Provides data for the CreatingPage event.
    /// </summary>
    public class ImGearARTCreatingPageEventArgs : EventArgs
    {
        private ImGearARTPage _page;
        private bool _ignore = false;

        internal ImGearARTCreatingPageEventArgs(ImGearARTPage page)
        {
            _page = page;
        }

        /// <summary>
        /// Gets the page that's being created.
        /// </summary>
        public ImGearARTPage Page
        {
            get { return _page; }
        }
        /// <summary>
        /// Indicates whether the request page is ignored or not.
        /// </summary>
        public bool IgnorePage
        {
            get
            {
                return _ignore;
            }

            set
            {
                _ignore = value;
            }
        }
    }
    #endregion

}
