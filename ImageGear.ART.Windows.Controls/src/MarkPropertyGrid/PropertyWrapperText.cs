/*
 * Exposes a text mark's settings as grid properties, including its optional border, callout,
 * callout line and pin. For each optional part the wrapper keeps a backup object, taken from the
 * mark or built with defaults. Visibility setters hide a part by setting it to null on the mark
 * and show it by assigning the backup back. Other setters edit the backup and reassign it to the
 * mark only while the part is shown, so settings changed while hidden apply when the part is shown
 * again. Every setter then raises OnPropertyChanged.
 */
using System;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.Formats;
using ImageGear.Processing;
using System.Windows.Media;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal sealed class PropertyWrapperText : ArtMarkPropertyWrapper
    {
        /// <summary>
        /// The wrapped text mark; properties without a backup read and write it directly.
        /// </summary>
        ImGearARTText mark;
        //backup variables
        ImGearARTPin pin;
        /// <summary>
        /// Backup callout, used while the mark has no callout so its settings survive hiding and
        /// showing.
        /// </summary>
        ImGearARTCallout callout;
        /// <summary>
        /// Backup line for the callout, assigned to the callout only through CalloutBorderVisible
        /// or while a callout line already exists.
        /// </summary>
        ImGearARTBorder calloutborder;

        public PropertyWrapperText(ImGearARTMark mark)
        {           
            // The cast throws InvalidCastException if the mark is not a text mark.
            this.mark = (ImGearARTText)mark;
            MarkTypeName = "Text";

            this.border = this.mark.Border;
            if (this.border == null)
                this.border = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID);
            this.callout = this.mark.Callout;
            if (this.callout == null)
                this.callout = new ImGearARTCallout(ImGearARTCalloutType.LINE, this.mark.Bounds.Width, this.mark.Bounds.Height * 3 / 2);
            this.pin = this.mark.Pin;
            if (this.pin == null)
                this.pin = new ImGearARTPin(new ImGearRGBQuad(200, 200, 0), ImGearARTPinAlignment.Center);
            this.calloutborder = null;
            // The callout line is read only when a callout exists, otherwise it falls back to the
            // same default as the border.
            if (this.mark.Callout != null)
                this.calloutborder = this.mark.Callout.Line;
            if (this.calloutborder == null)
                this.calloutborder = new ImGearARTBorder(new ImGearRGBQuad(0, 0, 0), 1, ImGearARTPenStyle.SOLID);
        }

        #region Border
        [DisplayName("Color")]
        [System.ComponentModel.Category("Border")]
        public System.Windows.Media.Color BorderColor
        {
            get
            {
                return ToWPFColor(this.border.Color);
            }
            set
            {
                // Edits the backup border; the mark gets it back only while its border is shown,
                // so a hidden border keeps the new color for later.
                this.border.Color = ToImGearColor(value);
                if (mark.Border != null)
                    mark.Border = this.border;
                OnPropertyChanged();
            }
        }

        [DisplayName("Style")]
        [System.ComponentModel.Category("Border")]
        public ImGearARTPenStyle BorderStyle
        {
            get
            {
                return this.border.Style;
            }
            set
            {
                this.border.Style = value;
                if (mark.Border != null)
                    mark.Border = this.border;
                OnPropertyChanged();
            }
        }

        [DisplayName("Width")]
        [System.ComponentModel.Category("Border")]
        [MinMaxValue(0, 10)]
        public int BorderWidth
        {
            get
            {
                return this.border.Width;
            }
            set
            {
                this.border.Width = value;
                if (mark.Border != null)
                    mark.Border = this.border;
                OnPropertyChanged();
            }
        }

        [DisplayName("Visibility")]
        [System.ComponentModel.Category("Border")]
        public bool BorderVisible
        {
            get
            {
                // Shown means the mark currently holds a border.
                return mark.Border != null;
            }
            set
            {
                // False removes the border from the mark; true restores the backup only if none is
                // set, so an existing border is not replaced.
                if (value == false)
                    mark.Border = null;
                else if (mark.Border == null)
                    mark.Border = this.border;
                OnPropertyChanged();
            }
        }
        #endregion

        #region General property group
        [DisplayName("Visibility")]
        [System.ComponentModel.Category("General")]
        public bool Visibility
        {
            get
            {
                return mark.Visible;
            }
            set
            {
                mark.Visible = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Fill Color")]
        [System.ComponentModel.Category("General")]
        public System.Windows.Media.Color FillColor
        {
            get
            {
                return ToWPFColor(mark.FillColor);
            }
            set
            {
                mark.FillColor = ToImGearColor(value);
                OnPropertyChanged();
            }
        }

        [DisplayName("Text Color")]
        [System.ComponentModel.Category("General")]
        public System.Windows.Media.Color TextColor
        {
            get
            {
                return ToWPFColor(mark.TextColor);
            }
            set
            {
                mark.TextColor = ToImGearColor(value);
                OnPropertyChanged();
            }
        }

        [DisplayName("Opacity")]
        [System.ComponentModel.Category("General")]
        [MinMaxValue(0, 255)]
        public int Opacity
        {
            get
            {
                return mark.Opacity;
            }
            set
            {
                mark.Opacity = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Orientation")]
        [System.ComponentModel.Category("General")]
        public ImGearOrientationModes Orientation
        {
            get
            {
                return mark.Orientation;
            }
            set
            {
                mark.Orientation = value;
                OnPropertyChanged();
            }
        }

        /// <summary>
        /// Shading maps to the mark's BorderShading flag.
        /// </summary>
        [DisplayName("Shading")]
        [System.ComponentModel.Category("General")]
        public bool Shading
        {
            get
            {
                return mark.BorderShading;
            }
            set
            {
                mark.BorderShading = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Text Opacity")]
        [System.ComponentModel.Category("General")]
        [MinMaxValue(0, 255)]
        public int TextOpacity
        {
            get
            {
                return mark.TextOpacity;
            }
            set
            {
                mark.TextOpacity = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Type")]
        [System.ComponentModel.Category("General")]
        public ImGearARTTextType TextType
        {
            set
            {
                // Raises the change only when the type really changes, naming the property
                // explicitly.
                if (mark.TextType != value)
                {
                    mark.TextType = value;
                    OnPropertyChanged("TextType");
                }
            }
            get
            {
                return mark.TextType;
            }
        }

        [DisplayName("Text")]
        [System.ComponentModel.Category("General")]
        public string Text
        {
            set
            {
                mark.Text = value;
                OnPropertyChanged();
            }
            get
            {
                // Reading Text throws NotImplementedException unless the type is DIRECT_TEXT, and
                // then returns ActualText instead of the stored text.
                if (mark.TextType != ImGearARTTextType.DIRECT_TEXT)
                    throw new NotImplementedException();
                return mark.ActualText;
            }
        }

        /// <summary>
        /// Counterpart of Text for the other text types. Both the getter and setter throw for
        /// DIRECT_TEXT, and otherwise this reads and writes the same Text field on the mark. The
        /// editor attribute names the type the grid uses to edit this property.
        /// </summary>
        [DisplayName("File Name")]
        [System.ComponentModel.Category("General")]
        [Editor("ImageGear.ART.Windows.Controls.MarkPropertyGrid.FileNameEditor")]
        public string FileName
        {
            set
            {
                if (mark.TextType == ImGearARTTextType.DIRECT_TEXT)
                    throw new NotImplementedException();
                mark.Text = value;
                OnPropertyChanged();
            }
            get
            {
                if (mark.TextType == ImGearARTTextType.DIRECT_TEXT)
                    throw new NotImplementedException();
                return mark.Text;
            }
        }

        [DisplayName("Alignment, Horizontal")]
        [System.ComponentModel.Category("General")]
        public ImGearAlignmentHModes AlignmentH
        {
            set
            {
                mark.AlignmentH = value;
                OnPropertyChanged();
            }
            get
            {
                return mark.AlignmentH;
            }
        }

        [DisplayName("Alignment, Vertical")]
        [System.ComponentModel.Category("General")]
        public ImGearAlignmentVModes AlignmentV
        {
            set
            {
                mark.AlignmentV = value;
                OnPropertyChanged();
            }
            get
            {
                return mark.AlignmentV;
            }
        }
        #endregion        

        #region Callout
        [DisplayName("Type")]
        [System.ComponentModel.Category("Callout")]
        public ImGearARTCalloutType CalloutType
        {
            set
            {
                // Edits the backup callout and pushes it to the mark only while a callout is
                // shown.
                this.callout.Type = value;
                if (mark.Callout != null)
                    mark.Callout = this.callout;
                OnPropertyChanged();
            }
            get
            {
                return this.callout.Type;
            }
        }

        [DisplayName("Visibility")]
        [System.ComponentModel.Category("Callout")]
        public bool CalloutVisible
        {
            get
            {
                return mark.Callout != null;
            }
            set
            {
                // Hiding sets the callout to null; showing assigns the backup only when none is
                // present.
                if (value == false)
                {
                    if (mark.Callout != null)
                        mark.Callout = null;
                }
                else if (mark.Callout == null)
                    mark.Callout = this.callout;
                OnPropertyChanged();
            }
        }

        [DisplayName("Border, Color")]
        [System.ComponentModel.Category("Callout")]
        public System.Windows.Media.Color CalloutBorderColor
        {
            get
            {
                return ToWPFColor(this.calloutborder.Color);
            }
            set
            {
                // Edits the backup line and pushes it only when the mark has both a callout and a
                // callout line, so a hidden line is not brought back here.
                this.calloutborder.Color = ToImGearColor(value);
                if (mark.Callout != null)
                    if (mark.Callout.Line != null)
                        mark.Callout.Line = this.calloutborder;
                OnPropertyChanged();
            }
        }

        [DisplayName("Border, Style")]
        [System.ComponentModel.Category("Callout")]
        public ImGearARTPenStyle CalloutBorderStyle
        {
            get
            {
                return this.calloutborder.Style;
            }
            set
            {
                this.calloutborder.Style = value;
                if (mark.Callout != null)
                    if (mark.Callout.Line != null)
                        mark.Callout.Line = this.calloutborder;
                OnPropertyChanged();
            }
        }

        [DisplayName("Border, Width")]
        [System.ComponentModel.Category("Callout")]
        [MinMaxValue(0, 10)]
        public int CalloutBorderWidth
        {
            get
            {
                return this.calloutborder.Width;
            }
            set
            {
                this.calloutborder.Width = value;
                if (mark.Callout != null)
                    if (mark.Callout.Line != null)
                        mark.Callout.Line = this.calloutborder;
                OnPropertyChanged();
            }
        }

        [DisplayName("Border, Visibility")]
        [System.ComponentModel.Category("Callout")]
        public bool CalloutBorderVisible
        {
            get
            {
                // Visible only when both the callout and its line are present.
                return (mark.Callout != null && mark.Callout.Line != null);
            }
            set
            {
                // Hiding clears the line but keeps the callout. Showing works only while a callout
                // exists, so with the callout hidden a true value changes nothing.
                if (value == false)
                {
                    if (mark.Callout != null)
                        mark.Callout.Line = null;
                }
                else if (mark.Callout != null && mark.Callout.Line == null)
                    mark.Callout.Line = this.calloutborder;
                OnPropertyChanged();
            }
        }
        #endregion

        #region Pin property group
        [DisplayName("Alignment")]
        [System.ComponentModel.Category("Pin")]
        public ReadableImGearARTPinAlignment PinAlignment
        {
            set
            {
                // The readable and library alignment enums are converted by casting their
                // underlying numeric values in both directions.
                this.pin.Alignment = (ImGearARTPinAlignment)value;
                if (mark.Pin != null)
                    mark.Pin = this.pin;
                OnPropertyChanged();
            }
            get
            {
                return (ReadableImGearARTPinAlignment)this.pin.Alignment;
            }
        }

        [DisplayName("Visibility")]
        [System.ComponentModel.Category("Pin")]
        public bool PinVisibility
        {
            get
            {
                return mark.Pin != null;
            }
            set
            {
                // Hiding sets the pin to null; showing assigns the backup pin only if none is set.
                if (value == false)
                {
                    if (mark.Pin != null)
                        mark.Pin = null;
                }
                else if (mark.Pin == null)
                    mark.Pin = this.pin;
                OnPropertyChanged();
            }
        }
        #endregion

        #region Font property group
        [DisplayName("Name")]
        [System.ComponentModel.Category("Font")]
        public string FontName
        {
            get
            {
                return mark.FontName;
            }
            set
            {
                mark.FontName = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Size")]
        [System.ComponentModel.Category("Font")]
        public Single FontSize
        {
            get
            {
                return mark.FontSize;
            }
            set
            {
                mark.FontSize = value;
                OnPropertyChanged();
            }
        }

        [DisplayName("Style, Bold")]
        [System.ComponentModel.Category("Font")]
        public bool StyleBoldFont
        {
            get
            {
                // Masks out one flag, so other style bits do not affect the result.
                return (mark.FontStyleART & ImGearARTFontStyles.Bold) == ImGearARTFontStyles.Bold;
            }
            // Setting true ORs the bold flag in. Setting false clears it, leaving the other
            // bits as they are.
            set
            {
                if (value)
                    mark.FontStyleART |= ImGearARTFontStyles.Bold;
                else
                    mark.FontStyleART &= ~ImGearARTFontStyles.Bold;

                OnPropertyChanged();
            }
        }

        [DisplayName("Style, Italic")]
        [System.ComponentModel.Category("Font")]
        public bool StyleItalicFont
        {
            get
            {
                return (mark.FontStyleART & ImGearARTFontStyles.Italic) == ImGearARTFontStyles.Italic;
            }
            // The italic setter uses the same set and clear handling as bold.
            set
            {
                if (value)
                    mark.FontStyleART |= ImGearARTFontStyles.Italic;
                else
                    mark.FontStyleART &= ~ImGearARTFontStyles.Italic;

                OnPropertyChanged();
            }
        }

        [DisplayName("Style, Underline")]
        [System.ComponentModel.Category("Font")]
        public bool StyleUnderlineFont
        {
            get
            {
                return (mark.FontStyleART & ImGearARTFontStyles.Underline) == ImGearARTFontStyles.Underline;
            }
            // The underline setter uses the same set and clear handling as bold.
            set
            {
                if (value)
                    mark.FontStyleART |= ImGearARTFontStyles.Underline;
                else
                    mark.FontStyleART &= ~ImGearARTFontStyles.Underline;

                OnPropertyChanged();
            }
        }
        #endregion
    }
}
