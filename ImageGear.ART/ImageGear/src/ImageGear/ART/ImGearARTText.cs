/*
 * A text annotation mark that keeps all of its persisted state in one XML-backed record, m_Mark,
 * and exposes it through properties that raise change notifications. It can be built from an XML
 * record, from a binary MarkRecord whose fields are mapped per legacy subtype, or from parameters.
 * Each constructor ends by loading file content when TextType is FILE_NAME. WriteState maps the
 * state back into a MarkRecord. Draw paints the fill, border, text bitmap, pin image and callout
 * in that order. BeginEdit overlays a WinForms TextBox on the page view, and a later EndEdit call
 * copies its text back and removes it.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Text;
using System.Windows.Forms;
using System.IO;
using System.Drawing.Imaging;
using System.Reflection;

using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary cref="IImGearARTText">
    /// Represent text that was attached to an image on which annotations were applied.
    /// </summary>
	public class ImGearARTText : ImGearARTMark, IImGearARTText
	{
        /// <summary>
        /// Longer text is cut to this many characters before it is measured or drawn. For example,
        /// a 70000-character string keeps only its first 65535 characters.
        /// </summary>
        private const int MAX_TEXT_LENGTH = 65535;

        /// <summary>
        /// Content loaded from the file named by Text; it is read instead of Text only while
        /// TextType is FILE_NAME. ParseFileTextFile falls back to Text itself when the file is
        /// absent or unreadable.
        /// </summary>
        private string m_ActualText;
        /// <summary>
        /// Non-null only between BeginEdit and EndEdit; EndEdit reads its text back and then clears
        /// it.
        /// </summary>
        private TextBox m_TextBox;
        /// <summary>
        /// Not persisted in m_Mark. Draw compares it with MarkKind.Legacy to choose the legacy pin
        /// placement.
        /// </summary>
        private MarkKind actual_mark_type;
        /// <summary>
        /// Backing record for every persisted property. The XML constructor replaces this initial
        /// value, and the other constructors fill it in through the property setters.
        /// </summary>
        private ImGearARTTextXML m_Mark = XmlConverter.FB();

		#region constructors
        /// <summary>
        /// Adopts the given record as the mark's state, so every property reads from and writes to
        /// markXML from then on.
        /// </summary>
        internal ImGearARTText(ImGearARTTextXML markXML)
            : base(ImGearARTMarkType.TEXT)
		{
            m_Mark = markXML;

            // The stored Text is treated as a file path, and its content is loaded into
            // m_ActualText so that drawing and editing show that content.
            if (TextType == ImGearARTTextType.FILE_NAME)
            {
                ParseFileTextFile();
            }
		}

        /// <summary>
        /// Translates a binary MarkRecord. record.F, cast to a mark type, decides which record
        /// fields hold which colors.
        /// </summary>
        internal ImGearARTText(MarkRecord record)
			: base(ImGearARTMarkType.TEXT)
		{
            // Bounds are set first because the note branch below shrinks them by the border width.
            m_Mark.Bounds = XmlConverter.ToXmlRectangle(record.NB);

            switch ((ImGearARTMarkType)record.F)
            {
                // For these four subtypes the record carries one color in LB, and it becomes the
                // text color.
                case ImGearARTMarkType.TYPED_TEXT:
                case ImGearARTMarkType.TEXT_FROM_FILE:
                case ImGearARTMarkType.TEXT_STAMP:
                case ImGearARTMarkType.CALLOUT:
                    TextColor = record.LB;
                    break;
                // For a note, LB is the fill and MB is the text color. The border is built from U
                // and V with a black color, and border shading is turned on.
                case ImGearARTMarkType.ATTACH_A_NOTE:
                    FillColor = record.LB;
                    TextColor = record.MB;
                    m_Mark.Border = XmlConverter.P(record.U, record.V, new ImGearRGBQuad(0, 0, 0));
                    BorderShading = true;

                    // A zero width becomes 1, so a note always has a border and the shrink below
                    // removes at least one unit.
                    if (0 == m_Mark.Border.Width)
                        m_Mark.Border.Width = 1;

                    // The border width is taken out of the bounds. For example, 100x50 bounds with
                    // a border width of 2 become 98x48.
                    m_Mark.Bounds.Width -= m_Mark.Border.Width;
                    m_Mark.Bounds.Height -= m_Mark.Border.Width;                
                    break;
                case ImGearARTMarkType.PIN_UP_TEXT:
                    TextColor = record.LB;
                    // For pinned text, MB holds the pin color rather than a text color.
                    m_Mark.Pin = XmlConverter.Q(0, record.MB);
                    break;
            }
            m_Mark.Font = XmlConverter.CreateXmlFont(record);            

            // Any nonzero S switches the mark to the highlight opacity; WriteState sets S to 1
            // whenever Opacity is below 255.
            if (0 != record.S)
            {
                Opacity = MarkRecord.HighlightOpacity;
            }

            // Among the record's shape entries, a ButtonRecord supplies the text and a PointArray
            // supplies the callout point. If either appears more than once, the last one wins.
            foreach (ShapeEntry entry in record.CB)
            {
                ButtonRecord textRecord = entry.B as ButtonRecord;
                if (null != textRecord)
                {
                    Text = textRecord.LB;                    
                }
                PointArray calloutPoints = entry.B as PointArray;
                if (null != calloutPoints)
                {
                    // Only the first point of the array is used, as the callout offset. Its border
                    // takes LB as the color, U as the width and V as the pen style.
                    m_Mark.Callout = XmlConverter.u(0, calloutPoints.F[0].X, calloutPoints.F[0].Y, new ImGearARTBorder(record.LB, record.U, (ImGearARTPenStyle)record.V));
                }
            }

            // This runs after the text entry has been applied, so the file name read from the
            // record is the one that gets loaded.
            if (TextType == ImGearARTTextType.FILE_NAME)
            {
                ParseFileTextFile();
            }
		}

        /// <summary>
        /// Construct new ImGearARTText instance with specified parameters.
        /// </summary>
        /// <param name="rect">Text rectangle bounds. The autonomial position/sizing of the text annotation.</param>
        /// <param name="text">Actual text to display (or name of text file). The property value can be an
        /// ImGearARTTextType.EMBEDDED or an ImGearARTTextType.FILE_NAME, depending on the value of TextType
        /// property. If the property value is ImGearARTTextType.FILE_NAME, you must not specify the
        /// contents of the file as the Text property value. You must specify the name of the text file with
        /// the text to be displayed. ImGearART component doesn't read the actual text from a text file 
        /// specified in this property.</param>
        /// <param name="textColor">Text color.</param>
        public ImGearARTText(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
			: base(ImGearARTMarkType.TEXT)
		{
            // Converts the caller's rectangle into the XML rectangle held in m_Mark.
            m_Mark.Bounds = XmlConverter.ToXmlRectangle(rect);

            TextColor  = textColor;
            // If TextType is already FILE_NAME, this setter loads the file immediately; the check
            // below repeats the load.
            Text = text;

            if (TextType == ImGearARTTextType.FILE_NAME)
            {
                ParseFileTextFile();
            }
		}

        /// <summary>
        /// Construct new ImGearARTText instance with specified parameters.
        /// </summary>
        /// <param name="rect">Text rectangle bounds. The autonomial position/sizing of the text annotation.</param>
        /// <param name="text">Actual text to display (or name of text file). The property value can be an
        /// ImGearARTTextType.EMBEDDED or an ImGearARTTextType.FILE_NAME, depending on the value of TextType
        /// property. If the property value is ImGearARTTextType.FILE_NAME, you must not specify the
        /// contents of the file as the Text property value. You must specify the name of the text file with
        /// the text to be displayed. ImGearART component doesn't read the actual text from a text file 
        /// specified in this property.</param>
        /// <param name="textColor">Text color.</param>
        /// <param name="textType">Text type. Specifies text type as described in the ImGearARTTextType enum.</param>
        /// <param name="textOpacity">Text opacity. If specified, text opacity (value between 0 and 255) will be different than
        ///                          the opacity of the text annotation. Specify 0 for this setting to use the same opacity
        ///                          setting as specified in the opacity argument.</param>
        /// <param name="fillColor">Text background color.</param>
        /// <param name="border">Border border. If specified, the value of the Border property, so 
        /// the client program can control its color (Border.Color property), width (Border.Width property),
        /// and pen style (Border.Style property).</param>
        /// <param name="isBorderShaded">Border shading. If true, a border with a tiered effect will be drawn.</param>
        /// <param name="opacity">Text opacity. An integer value between 0 and 255, where 255 is opaque and 0 is 
        /// fully transparent.</param>
        /// <param name="fontName">Font name.</param>
        /// <param name="fontSize">Font size.</param>
        /// <param name="fontStyle">Font style. Defines whether to display text in 
        /// regular, bold, italic (underline, or strikeout) style. The presentation styles can 
        /// be OR'ed to set a combination of size and styles.
        /// </param>
        /// <param name="pin">Pin information.</param>
        /// <param name="callout">Callout information.</param>
        public ImGearARTText(IImGearRectangle rect, string text, IImGearRGBQuad textColor, ImGearARTTextType textType, int textOpacity, IImGearRGBQuad fillColor, ImGearARTBorder border, bool isBorderShaded, int opacity, string fontName, float fontSize, ImGearARTFontStyles fontStyle, ImGearARTPin pin, ImGearARTCallout callout)
			: base(ImGearARTMarkType.TEXT)
		{
			m_Mark.Bounds = XmlConverter.ToXmlRectangle(rect);

			TextColor = textColor;
			Text = text;
			// TextType is assigned after Text. When the type changes to FILE_NAME, its setter
			// reloads the file named by the text already stored.
			TextType = textType;
			// The TextOpacity getter treats only a negative stored value as "use Opacity"; zero is
			// returned as zero.
			TextOpacity = textOpacity;
			FillColor = fillColor;
			Border = border;
			BorderShading = isBorderShaded;
            Opacity = opacity;
            FontName = fontName;
            FontSize = fontSize;
			FontStyleART = fontStyle;
			Pin = pin;
			Callout = callout;

            // This covers the case where neither setter reloaded the file, such as a type that was
            // FILE_NAME from the start with no change.
            if (TextType == ImGearARTTextType.FILE_NAME)
            {
                ParseFileTextFile();
            }
		}
		#endregion

        #region public properties
        /// <summary cref="IImGearARTMark.SelectionType">
        /// </summary>
        public override ImGearARTSelectionType SelectionType
        {
            // Public accessors in this class call MC with an access right first: View for reads,
            // and Edit, Move or Resize for writes. Text marks always report rectangle selection.
            get
            {
                MC(ImGearARTAccessRights.View);

                return ImGearARTSelectionType.Rectangle;
            }
        }
        #endregion

        #region internal properties
        /// <summary>
        /// Plain field access with no MC call and no change notification; it is not stored in the
        /// XML record.
        /// </summary>
        internal MarkKind ActualMarkType
        {
            get { return actual_mark_type; }
            set { actual_mark_type = value; }
        }                
        #endregion

        #region public properties
        /// <summary cref="IImGearARTText.X"/>
        public int X
        {
            // Setters below share one pattern: call MC, write m_Mark only when the value differs,
            // then raise PropertyChanged with the property name. Repeating an assignment with the
            // same value raises nothing.
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.Bounds.X;
            }
            set
            {                
                MC(ImGearARTAccessRights.Move);
                if (false == (m_Mark.Bounds.X == value))
                {                    
                    m_Mark.Bounds.X = value;
                    OnPropertyChanged("X");
                }
            }
        }

        /// <summary cref="IImGearARTText.Y"/>
        public int Y
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.Bounds.Y;
            }
            set
            {
                MC(ImGearARTAccessRights.Move);
                if (false == (m_Mark.Bounds.Y == value))
                {                    
                    m_Mark.Bounds.Y = value;                    
                    OnPropertyChanged("Y");
                }
            }
        }

        /// <summary cref="IImGearARTText.Width"/>
        public int Width
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.Bounds.Width;
            }
            set
            {
                MC(ImGearARTAccessRights.Resize);
                // While AutoSize is on, writes to Width are ignored. Draw sets the size through
                // SetBounds, which skips this check and raises no notification.
                if (false == (m_Mark.AutoSize))
                {
                    if (false == (m_Mark.Bounds.Width == value))
                    {                        
                        m_Mark.Bounds.Width = value;                        
                        OnPropertyChanged("Width");
                    }
                }
            }
        }

        /// <summary cref="IImGearARTText.Height"/>
        public int Height
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.Bounds.Height;
            }
            set
            {
                MC(ImGearARTAccessRights.Move);
                // Height writes are likewise dropped while AutoSize is on.
                if (false == (m_Mark.AutoSize))
                {
                    if (false == (m_Mark.Bounds.Height == value))
                    {                        
                        m_Mark.Bounds.Height = value;
                        OnPropertyChanged("Height");
                    }
                }
            }
        }

        /// <summary cref="IImGearARTText.Visible"/> 
        public override bool Visible
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // Visibility is kept on the nested Mark element of the record, not on the text
                // record itself.
                return m_Mark.Mark.Visible;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Mark.Visible == value))
                {
                    m_Mark.Mark.Visible = value;                    
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary cref="IImGearARTText.Type"/> 
        public override ImGearARTMarkType Type
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // The type comes from m_Mark.Mark.Type, which SetMarkType writes directly; it is
                // not necessarily TEXT, even though the constructors pass TEXT to the base.
                return (ImGearARTMarkType)m_Mark.Mark.Type;
            }
        }

        /// <summary cref="IImGearARTText.Orientation"/> 
        public ImGearOrientationModes Orientation
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearOrientationModes)m_Mark.Orientation;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Orientation == (int)value))
                {                    
                    // Orientation is stored as an int. Rotate and Flip update it, and Draw
                    // combines it with the page orientation.
                    m_Mark.Orientation = (int)value;
                    OnPropertyChanged("Orientation");
                }
            }
        }

        /// <summary cref="IImGearARTText.AlignmentH"/> 
        public ImGearAlignmentHModes AlignmentH
        {
            get
            {
                MC(ImGearARTAccessRights.View); 
                // Horizontal and vertical alignment share the single Alignment int; masking with
                // the horizontal ALL value extracts the horizontal bits.
                return (ImGearAlignmentHModes)(m_Mark.Alignment & (int)ImGearAlignmentHModes.ALL);
            }
            set 
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Alignment == (int)value))
                {                    
                    // The current vertical bits are ORed back in, so setting the horizontal
                    // alignment keeps the vertical one.
                    m_Mark.Alignment = (int)AlignmentV | (int)value;
                    OnPropertyChanged("AlignmentH");
                }
            }
        }

        /// <summary cref="IImGearARTText.AlignmentV"/> 
        public ImGearAlignmentVModes AlignmentV
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // The vertical counterpart masks the same packed int with the vertical ALL value.
                return (ImGearAlignmentVModes)(m_Mark.Alignment & (int)ImGearAlignmentVModes.ALL); 
            }
            set 
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Alignment == (int)value))
                {                    
                    // The current horizontal bits are ORed back in, so setting the vertical
                    // alignment keeps the horizontal one.
                    m_Mark.Alignment = (int)AlignmentH | (int)value;
                    OnPropertyChanged("AlignmentV");
                }
            }
        }

        /// <summary cref="IImGearARTText.AutoSize(IImGearRectangle, Graphics, float, bool)"/> 
        public bool AutoSize
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.AutoSize;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);                
                // Unlike the other setters, this one raises a notification even when the value
                // does not change.
                m_Mark.AutoSize = value;
                OnPropertyChanged("AutoSize");
            }
        }

        /// <summary cref="IImGearARTText.Padding"/> 
        public ImGearARTThickness Padding
        {
            get 
            {
                MC(ImGearARTAccessRights.View);
                // Each read returns a new ImGearARTThickness built from the XML values. Changing
                // the returned object does not change the mark; assign it back through the setter
                // instead.
                if (null != m_Mark.Padding)                
                    return new ImGearARTThickness(m_Mark.Padding.Left, m_Mark.Padding.Top, m_Mark.Padding.Right, m_Mark.Padding.Bottom);
                else
                    return new ImGearARTThickness();
            }
            set 
            {
                MC(ImGearARTAccessRights.Edit);
                // The XML padding element is created lazily on first assignment; until then the
                // getter returns a default thickness.
                if (null == m_Mark.Padding)
                    m_Mark.Padding = new ImGearARTXMLthickness();
                m_Mark.Padding.Left = value.Left;
                m_Mark.Padding.Top = value.Top;
                m_Mark.Padding.Right = value.Right;
                m_Mark.Padding.Bottom = value.Bottom;                
                OnPropertyChanged("Padding");
            }
        }

        /// <summary cref="IImGearARTText.Text"/> 
        public string Text
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.Text;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Text == value))
                {
                    m_Mark.Text = value;
                    // In FILE_NAME mode the new text is a path, so the file is reloaded right away
                    // to keep m_ActualText in step with it.
                    if (TextType == ImGearARTTextType.FILE_NAME)
                    {
                        ParseFileTextFile();
                    }            
                    OnPropertyChanged("Text");
                }
            }
        }

        /// <summary cref="IImGearARTText.ActualText"/> 
        public string ActualText
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // In FILE_NAME mode this returns the loaded file content; otherwise it returns
                // Text itself.
                if (TextType == ImGearARTTextType.FILE_NAME)
                    return m_ActualText;
                else
                    return Text;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (Text != value)
                {
                    // In FILE_NAME mode only the in-memory content changes. Text (the path) and
                    // the file on disk stay untouched, and WriteState writes Text, so such an edit
                    // is not written to the record.
                    if (TextType == ImGearARTTextType.FILE_NAME)
                        m_ActualText = value;
                    else
                        Text = value;
                    OnPropertyChanged("ActualText");
                }
            }
        }

        /// <summary cref="IImGearARTText.TextType"/> 
        public ImGearARTTextType TextType
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearARTTextType)m_Mark.TextType;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.TextType == (int)value))
                {         
                    m_Mark.TextType = (int)value;
                    // Switching to FILE_NAME makes the existing Text act as a path and loads that
                    // file at once.
                    if (TextType == ImGearARTTextType.FILE_NAME)
                    {
                        ParseFileTextFile();
                    }            
                    OnPropertyChanged("TextType");
                }
            }
        }

        /// <summary cref="IImGearARTText.TextColor"/> 
        public IImGearRGBQuad TextColor
        {
            get 
            {
                MC(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(m_Mark.TextColor);                
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);                
                // The value is converted to the XML color form before the comparison, so the check
                // runs on the stored representation.
                ImGearARTXMLrgb xml_rgb = XmlConverter.ToXmlColor(value);
                if (false == (m_Mark.TextColor == xml_rgb))
                {
                    m_Mark.TextColor = xml_rgb;
                    OnPropertyChanged("TextColor");
                }
            }
        }

        /// <summary cref="IImGearARTText.Bounds"/> 
        public override ImGearRectangle Bounds
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return XmlConverter.ToXmlBounds(m_Mark.Bounds);            
            }
        }

        /// <summary cref="IImGearARTText.HitTestBounds"/> 
        public override ImGearRectangle HitTestBounds
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // The callout offset is relative to the top-left corner, and the bounds are
                // widened to include that point. For example, Left 10, Top 20, Right 110, Bottom
                // 70 with a callout at (150, 80) gives Right 160 and Bottom 100.
                ImGearRectangle hit_test_bounds = Bounds;                
                if (null != Callout)                
                {
                    hit_test_bounds.Left    = System.Math.Min(hit_test_bounds.Left, hit_test_bounds.Left + Callout.X);
                    hit_test_bounds.Top     = System.Math.Min(hit_test_bounds.Top, hit_test_bounds.Top + Callout.Y);
                    hit_test_bounds.Right   = System.Math.Max(hit_test_bounds.Right, hit_test_bounds.Left + Callout.X);
                    hit_test_bounds.Bottom  = System.Math.Max(hit_test_bounds.Bottom, hit_test_bounds.Top + Callout.Y);
                }
                return hit_test_bounds;
            }
        }

        /// <summary cref="IImGearARTText.FillColor"/>
        public IImGearRGBQuad FillColor
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return XmlConverter.FromXmlColor(m_Mark.FillColor);                
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                ImGearARTXMLrgb xml_rgb = XmlConverter.ToXmlColor(value);
                if (false == (m_Mark.FillColor == xml_rgb))
                {
                    m_Mark.FillColor = xml_rgb;
                    OnPropertyChanged("FillColor");
                }
            }
        }

        /// <summary cref="IImGearARTText.Border"/>
        public ImGearARTBorder Border
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // The returned border is what XmlConverter.G yields for the stored border. When it
                // is non-null, the border handler is subscribed so that edits made through it
                // raise "Border" on this mark.
                ImGearARTBorder border = XmlConverter.G(m_Mark.Border);
                if (null != border)
                {
                    border.PropertyChanged += new PropertyChangedEventHandler(Border_PropertyChanged);
                }
                return border;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (null != value)
                {
                    // The mark stores the border's xmlLine and raises "Border" only when it
                    // differs from the one already held.
                    if (m_Mark.Border != value.xmlLine)
                    {
                        m_Mark.Border = value.xmlLine;                        
                        OnPropertyChanged("Border");
                    }
                }
                else
                {
                    // Assigning null clears the border, and it notifies only when a border was
                    // actually stored.
                    if (null != m_Mark.Border)
                    {
                        m_Mark.Border = null;
                        OnPropertyChanged("Border");                        
                    }
                }   
            }
        }

        private void Border_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The handler forwards a change only while the sender's xmlLine still equals the
            // stored border. A border object obtained before a later replacement no longer raises
            // "Border" here.
            if (((ImGearARTBorder)sender).xmlLine == m_Mark.Border)
            {
                OnPropertyChanged("Border");
            }
        }
         
        /// <summary cref="IImGearARTText.Pin"/>
        public ImGearARTPin Pin
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // Same pattern as Border: the result of XmlConverter.H for the stored pin, with
                // Pin_PropertyChanged subscribed when it is non-null.
                ImGearARTPin pin = XmlConverter.H(m_Mark.Pin);
                if (null != pin)
                {
                    pin.PropertyChanged += new PropertyChangedEventHandler(Pin_PropertyChanged);
                }

                return pin;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (null != value)
                {
                    // The pin's XmlPin is stored, and "Pin" is raised only when it differs from
                    // the current one.
                    if (m_Mark.Pin != value.XmlPin)
                    {
                        m_Mark.Pin = value.XmlPin;
                        OnPropertyChanged("Pin");
                    }
                }
                else
                {
                    // Assigning null clears the pin, notifying only if a pin was set.
                    if (null != m_Mark.Pin)
                    {
                        m_Mark.Pin = null;
                        OnPropertyChanged("Pin");
                    }
                }
            }
        }

        private void Pin_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The handler forwards only while the sender's XmlPin is still the stored pin.
            if (((ImGearARTPin)sender).XmlPin == m_Mark.Pin)
            {
                OnPropertyChanged("Pin");
            }
        }

        /// <summary cref="IImGearARTText.Callout"/>
        public ImGearARTCallout Callout
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // Same pattern as Border and Pin: the result of XmlConverter.I for the stored
                // callout, with Callout_PropertyChanged subscribed when it is non-null.
                ImGearARTCallout callout = XmlConverter.I(m_Mark.Callout);
                if (null != callout)
                {
                    callout.PropertyChanged += new PropertyChangedEventHandler(Callout_PropertyChanged);
                }
                return callout;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (null != value)
                {
                    // The callout's A value is what gets stored and compared.
                    if (m_Mark.Callout != value.A)
                    {
                        m_Mark.Callout = value.A;
                        OnPropertyChanged("Callout");
                    }
                }
                else
                {
                    // Assigning null clears the callout, notifying only if one was set.
                    if (null != m_Mark.Callout)
                    {
                        m_Mark.Callout = null;
                        OnPropertyChanged("Callout");
                    }
                }
            }
        }

        private void Callout_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            // The handler forwards only while the sender's A still equals the stored callout.
            if (((ImGearARTCallout)sender).A == m_Mark.Callout)
            {
                OnPropertyChanged("Callout");
            }
        }

        /// <summary cref="IImGearARTText.Opacity"/>
        public int Opacity
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // Draw applies this raw value to the fill, border and callout colors; text uses
                // TextOpacity instead.
                return m_Mark.Opacity;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Opacity == value))
                {
                    m_Mark.Opacity = value;
                    OnPropertyChanged("Opacity");
                }
            }
        }

        /// <summary cref="IImGearARTText.TextOpacity"/>
        public int TextOpacity
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // A negative stored value means "same as Opacity". For example, -1 with Opacity
                // 200 returns 200, while a stored 0 returns 0 and draws invisible text.
                if (0 <= m_Mark.TextOpacity)
                {
                    return m_Mark.TextOpacity;
                }
                return Opacity;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.TextOpacity == value))
                {                    
                    m_Mark.TextOpacity = value;
                    OnPropertyChanged("TextOpacity");
                }
            }
        }

        /// <summary cref="IImGearARTText.BorderShading"/>
        public bool BorderShading
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (0 != m_Mark.BorderShading);
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                // The flag is stored as a byte, 1 or 0; the getter treats any nonzero byte as
                // true.
                byte xml_shading = (byte)(value ? 1 : 0);
                if (false == (m_Mark.BorderShading == xml_shading))
                {
                    m_Mark.BorderShading = xml_shading;
                    OnPropertyChanged("BorderShading");
                }
            }
        }

        /// <summary cref="IImGearARTText.FontName"/>
        public string FontName
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                // The font properties read and write fields of m_Mark.Font directly; no separate
                // font object is kept on the mark.
                return m_Mark.Font.Name;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Font.Name == value))
                {                    
                    m_Mark.Font.Name = value;
                    OnPropertyChanged("FontName");
                }
            }
        }

        /// <summary cref="IImGearARTText.FontSize"/>
        public float FontSize
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.Font.Size;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Font.Size == value))
                {
                    m_Mark.Font.Size = value;
                    OnPropertyChanged("FontSize");
                }
            }
        }

        /// <summary cref="IImGearARTText.FontStyleART"/>
        public ImGearARTFontStyles FontStyleART
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearARTFontStyles)m_Mark.Font.Style;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Font.Style == (int)value))
                {                    
                    m_Mark.Font.Style = (int)value;
                    OnPropertyChanged("FontStyleART");
                }
            }
        }

        /// <summary cref="IImGearARTText.FontDisablePPM"/>
        public bool FontDisablePPM
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return m_Mark.Font.DisablePPM;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.Font.DisablePPM == value))
                {
                    // Stored as-is in the font element and read from there; this class itself does
                    // not otherwise use the flag.
                    m_Mark.Font.DisablePPM = value;
                    OnPropertyChanged("FontDisablePPM");
                }
            }
        }

        /// <summary cref="IImGearARTText.TextTrimming"/>
        public ImGearARTTextTrimming TextTrimming
        {
            get
            {
                MC(ImGearARTAccessRights.View);
                return (ImGearARTTextTrimming)m_Mark.TextTrimming;
            }
            set
            {
                MC(ImGearARTAccessRights.Edit);
                if (false == (m_Mark.TextTrimming == (int)value))
                {
                    // The trimming mode is stored as an int; this class stores it and does not
                    // otherwise read it.
                    m_Mark.TextTrimming = (int)value;
                    OnPropertyChanged("TextTrimming");
                }
            }
        }

        #endregion

        #region internal methods
        /// <summary>
        /// Reverses the MarkRecord constructor's mapping so that a record written here can be read
        /// back by it.
        /// </summary>
        internal override void WriteState(MarkRecord record)
        {
            record.NB = XmlConverter.ToXmlBounds(m_Mark.Bounds);

            // LB first receives the text color. It is overwritten below when a fill exists and
            // there is no colored pin.
            record.LB = new ImGearRGBQuad(TextColor);            

            // With a border, U and V carry its width and pen style, as the note branch of the
            // constructor expects.
            if (null != Border)
            {
                record.U = Border.Width;
                record.V = (int)Border.Style;
            }

            // A colored pin takes precedence, and MB becomes the pin color. Otherwise a fill color
            // produces the note layout: LB is the fill and MB is the text.
            if (null != Pin && null != Pin.Color)
            {
                record.MB = new ImGearRGBQuad(Pin.Color);
            }
            else if (null != FillColor)
            {
                record.LB = new ImGearRGBQuad(FillColor);
                record.MB = new ImGearRGBQuad(TextColor);
            }

            // S is set only for translucent marks, and the constructor maps any nonzero S back to
            // the highlight opacity. At 255 the record's S is left as it was.
            if (Opacity < 255)
                record.S = 1;

            XmlConverter.ApplyXmlFont(m_Mark.Font, record);

            // Creating the wrapper for the actual text to display.
            ButtonRecord textTag = new ButtonRecord();
            // The text travels in a ButtonRecord entry, the same type the constructor looks for
            // among the record's shape entries.
            textTag.LB = Text;
            record.FB(StringTable.ReadString(403), textTag);
            
            if (null != m_Mark.Callout)
            {
                // When a callout line exists, its width replaces the border width written to U
                // above.
                if(null != Callout.Line)
                    record.U = Callout.Line.Width;

                // A one-point array holds the callout offset, matching the constructor, which
                // reads only the first point.
                PointArray calloutParam = new PointArray(1);
                calloutParam.F[0].X = m_Mark.Callout.X;
                calloutParam.F[0].Y = m_Mark.Callout.Y;
                record.FB(StringTable.ReadString(236), calloutParam);                
            }  
        }

        /// <summary>
        /// Returns m_Mark itself, not a copy, so changes made by the caller alter this mark without
        /// notifications or MC calls.
        /// </summary>
        internal ImGearARTTextXML GetXmlData()
        {
            return m_Mark;
        }

        internal override object GetData()
        {
            return GetXmlData();
        }

        /// <summary>
        /// Reads the whole file named by Text and decodes it as UTF-8 into m_ActualText. A missing
        /// file or any exception leaves m_ActualText equal to Text, so every call sets it to
        /// something.
        /// </summary>
        private void ParseFileTextFile()
        {
            try
            {
                if (File.Exists(Text))
                {
                    using (FileStream fs = File.OpenRead(Text))
                    {
                        Byte[] b = new Byte[fs.Length];
                        UTF8Encoding temp = new UTF8Encoding(true);
                        fs.Read(b, 0, b.Length);

                        m_ActualText = temp.GetString(b);
                    }
                }
                else
                {
                    m_ActualText = Text;
                }
            }
            catch (Exception)
            {
                m_ActualText = Text;
            }
        }

        /// <summary>
        /// Computes the autosize box. The text is measured in the mark's font and swapped for
        /// rotated orientations, then one unit is added to each side before GetPageSize converts it
        /// to page units. For example, a measured 120.4x18.7 becomes 121x19 before conversion, and
        /// the result is anchored at X, Y.
        /// </summary>
        private ImGearRectangle MeasureTextBounds(RenderContext context, Graphics graphics)
        {
            string text = null;
            if (TextType == ImGearARTTextType.FILE_NAME)
                text = m_ActualText;
            else
                text = Text;

            // The same length cap as in Draw, so the measured size matches the drawn text.
            if (text.Length > MAX_TEXT_LENGTH)
                text = text.Remove(MAX_TEXT_LENGTH, text.Length - MAX_TEXT_LENGTH);

            Font font = context.E.CreateFont(m_Mark.Font, CoordinateConverter.PixelsPerInch);
            StringFormat format = StringFormat.GenericTypographic;
            SizeF size = graphics.MeasureString(text, font, 0, format);

            // The mark's orientation is combined with the page orientation by ImGearOrientation.L
            // before the horizontal test.
            ImGearOrientation orientation = ImGearOrientation.L(context.E.PageOrientation, Orientation);
            if (false == IsHorizontalOrientation(orientation.Value))
                size = new SizeF(size.Height, size.Width);

            Size pageSize = context.E.GetPageSize(new ImGearSize() { cX = (int)size.Width + 1, cY = (int)size.Height + 1 });
            size = pageSize;

            return new ImGearRectangle(X, Y, (int)Math.Round(size.Width), (int)Math.Round(size.Height));
        }

        /// <summary>
        /// The four corner modes listed count as horizontal. For any other mode, the callers swap
        /// width and height.
        /// </summary>
        private static bool IsHorizontalOrientation(ImGearOrientationModes orientation)
        {
            return orientation == ImGearOrientationModes.TOP_LEFT
                || orientation == ImGearOrientationModes.TOP_RIGHT
                || orientation == ImGearOrientationModes.BOTTOM_RIGHT
                || orientation == ImGearOrientationModes.BOTTOM_LEFT;
        }

        /// <summary>
        /// Paints in a fixed order: fill, border shading, text, pin, callout and finally the border
        /// outline. The border is drawn last so it sits over the callout fill.
        /// </summary>
        internal override void Draw(RenderContext context, Graphics graphics)
        {
            ImGearRectangle textBounds;
            // With AutoSize, the bounds come from the measured text plus padding and are written
            // back through SetBounds. For example, text measuring 80x20 with a padding of 4 on
            // every side gives 88x28.
            if (AutoSize)
            {
                textBounds = MeasureTextBounds(context, graphics);
                ImGearARTThickness autoPadding = Padding;
                if (autoPadding != new ImGearARTThickness(0))
                {
                    textBounds = new ImGearRectangle(X, Y, textBounds.Width + autoPadding.Left + autoPadding.Right, textBounds.Height + autoPadding.Top + autoPadding.Bottom);
                }
                SetBounds(X, Y, textBounds.Width, textBounds.Height);
            }
            else
            {
                textBounds = new ImGearRectangle(Bounds);
            }

            Rectangle deviceBounds = context.E.ToDeviceRect(textBounds);

            SolidBrush fillBrush = null;
            if (null != FillColor)
            {
                // The fill color carries the mark's Opacity through context.Q.
                Color fillColor = context.Q(m_Mark.Opacity, FillColor.Red, FillColor.Green, FillColor.Blue);
                fillBrush = new SolidBrush(fillColor);
                graphics.FillRectangle(fillBrush, deviceBounds);
            }

            Color borderColor = Color.Transparent;
            Pen borderPen = null;
            // A border is drawn only when it has a color and a positive width; the width is scaled
            // to device units.
            if (null != Border && null != Border.Color && 0 < Border.Width)
            {
                borderColor = context.Q(m_Mark.Opacity, Border.Color.Red, Border.Color.Green, Border.Color.Blue);
                float borderWidth = context.E.ScaleLength(Border.Width);
                borderPen = new Pen(borderColor, borderWidth);
                if (BorderShading)
                {
                    PointF[] shading = new PointF[3];
                    // Three points trace an L-shaped shadow under the bottom edge and beside the
                    // right edge, offset by the pen width. For bounds (10, 10, 100, 50) and width
                    // 2, the points are (14, 62), (112, 62) and (112, 14).
                    shading[0] = new PointF(deviceBounds.X + borderWidth * 2f, deviceBounds.Y + deviceBounds.Height + borderWidth);
                    shading[1] = new PointF(deviceBounds.X + deviceBounds.Width + borderWidth, deviceBounds.Y + deviceBounds.Height + borderWidth);
                    shading[2] = new PointF(deviceBounds.X + deviceBounds.Width + borderWidth, deviceBounds.Y + borderWidth * 2f);
                    graphics.DrawLines(borderPen, shading);
                }
                // The dash style is applied after the shading lines, so the shading always draws
                // solid.
                ImGearARTBorder.ApplyDashStyle(borderPen, Border.Style);
            }

            // Padding shrinks the text area. If that leaves no area, the bounds collapse to a
            // point and Draw returns, skipping the text, pin, callout and outline; the fill is
            // already painted.
            ImGearARTThickness padding = Padding;
            if (padding != new ImGearARTThickness(0))
            {
                textBounds.Left += padding.Left;
                textBounds.Top += padding.Top;
                textBounds.Right -= padding.Right;
                textBounds.Bottom -= padding.Bottom;
                if (false == textBounds.IsWellFormed())
                {
                    textBounds.Right = textBounds.Left;
                    textBounds.Bottom = textBounds.Top;
                    return;
                }
            }

            Rectangle textRect = context.E.ToDeviceRect(textBounds);
            StringFormat format = StringFormat.GenericTypographic;

            // The alignment modes map to GDI+ string alignments: left and top are Near, center is
            // Center, and right and bottom are Far.
            StringAlignment horizontal = StringAlignment.Near;
            if (AlignmentH == ImGearAlignmentHModes.CENTER)
                horizontal = StringAlignment.Center;
            if (AlignmentH == ImGearAlignmentHModes.RIGHT)
                horizontal = StringAlignment.Far;

            StringAlignment vertical = StringAlignment.Near;
            if (AlignmentV == ImGearAlignmentVModes.CENTER)
                vertical = StringAlignment.Center;
            if (AlignmentV == ImGearAlignmentVModes.BOTTOM)
                vertical = StringAlignment.Far;

            format.Alignment = horizontal;
            format.LineAlignment = vertical;

            ImGearOrientation orientation = ImGearOrientation.L(context.E.PageOrientation, Orientation);
            RectangleF layoutRect = new RectangleF(textRect.Left, textRect.Top, textRect.Width, textRect.Height);

            if (null != TextColor)
            {
                string text = null;
                // FILE_NAME marks draw the loaded content, not the path.
                if (TextType == ImGearARTTextType.FILE_NAME)
                    text = m_ActualText;
                else
                    text = Text;

                if (text.Length > MAX_TEXT_LENGTH)
                    text = text.Remove(MAX_TEXT_LENGTH, text.Length - MAX_TEXT_LENGTH);

                // The text color is built without opacity; TextOpacity is applied later through
                // the color matrix when the bitmap is composited.
                Color textColor = context.Q(TextColor.Red, TextColor.Green, TextColor.Blue);
                SolidBrush textBrush = new SolidBrush(textColor);
                Font font = context.E.CreateFont(m_Mark.Font, CoordinateConverter.PixelsPerInch);
                if (null != font)
                {
                    float bitmapWidth, bitmapHeight;
                    // When ImGearPageDisplay.ZB holds for the combined orientation, the bitmap's
                    // width and height are swapped. After drawing, the bitmap goes through
                    // RotateFlip with the value from AC.
                    if (ImGearPageDisplay.ZB(orientation.Value))
                    {
                        bitmapWidth = layoutRect.Height;
                        bitmapHeight = layoutRect.Width;
                    }
                    else
                    {
                        bitmapWidth = layoutRect.Width;
                        bitmapHeight = layoutRect.Height;
                    }

                    RectangleF bitmapRect = new RectangleF(0f, 0f, bitmapWidth, bitmapHeight);
                    Bitmap bitmap = null;
                    try
                    {
                        // A zero or oversized bitmap makes this constructor throw
                        // ArgumentException. Draw then returns, skipping the pin, callout and
                        // outline.
                        bitmap = new Bitmap((int)bitmapRect.Width, (int)bitmapRect.Height, graphics);
                    }
                    catch (ArgumentException)
                    {
                        return;
                    }

                    Graphics bitmapGraphics = Graphics.FromImage(bitmap);
                    bitmapGraphics.PageUnit = GraphicsUnit.Pixel;
                    bitmapGraphics.TextRenderingHint = TextRenderingHint.AntiAlias;
                    SizeF measured = bitmapGraphics.MeasureString(text, font, (int)bitmapRect.Width, format);
                    // The layout height grows to the measured height plus one when the text is
                    // taller than the bitmap. Anything past the bitmap edge is not kept.
                    bitmapGraphics.DrawString(text, font, textBrush, new RectangleF(bitmapRect.Left, bitmapRect.Top, bitmapRect.Width, Math.Max(bitmapRect.Height, measured.Height + 1f)), format);

                    bitmap.RotateFlip(ImGearPageDisplay.AC(orientation.Value));

                    ImageAttributes attributes = new ImageAttributes();
                    ColorMatrix matrix = new ColorMatrix();
                    // This is an identity matrix except that alpha is scaled by TextOpacity / 255;
                    // for example, a TextOpacity of 128 multiplies alpha by about 0.502.
                    matrix.Matrix00 = matrix.Matrix11 = matrix.Matrix22 = 1f;
                    matrix.Matrix33 = TextOpacity / 255f;
                    matrix.Matrix44 = 1f;
                    attributes.SetColorMatrix(matrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap);
                    // The rotated bitmap is drawn into the device text rectangle, using the
                    // unswapped layout size as the source area.
                    graphics.DrawImage(bitmap, textRect, 0f, 0f, layoutRect.Width, layoutRect.Height, GraphicsUnit.Pixel, attributes);

                    bitmapGraphics.Dispose();
                    bitmap.Dispose();
                }
            }

            if (null != Pin && null != Pin.Color)
            {
                Assembly assembly = Assembly.GetExecutingAssembly();
                // The pin image is an embedded resource. Red pixels are remapped to transparent
                // and white pixels to the pin color.
                Stream pinStream = assembly.GetManifestResourceStream(StringTable.ReadString(5734));
                Image pinImage = Image.FromStream(pinStream);

                ImageAttributes pinAttributes = new ImageAttributes();
                ColorMap[] colorMap = new ColorMap[2];
                colorMap[0] = new ColorMap();
                colorMap[0].OldColor = Color.Red;
                colorMap[0].NewColor = Color.Transparent;
                colorMap[1] = new ColorMap();
                colorMap[1].OldColor = Color.White;
                colorMap[1].NewColor = Color.FromArgb(Pin.Color.Red, Pin.Color.Green, Pin.Color.Blue);
                pinAttributes.SetRemapTable(colorMap, ColorAdjustType.Bitmap);

                Rectangle pinRect = new Rectangle();
                // In legacy appearance mode, for Legacy marks, the pin sits at X, Y at its natural
                // image size in page coordinates. Otherwise it is placed in a device-space corner
                // chosen by Pin.Alignment.
                if (IsLegacyAppearanceModeEnabled && ActualMarkType == MarkKind.Legacy)
                {
                    ImGearRectangle legacyRect = new ImGearRectangle(X, Y, pinImage.Width, pinImage.Height);
                    pinRect = context.E.ToDeviceRect(legacyRect);
                }
                else
                {
                    // An alignment that matches no case leaves pinRect empty, so no pin appears.
                    switch (Pin.Alignment)
                    {
                        case ImGearARTPinAlignment.LEFT_TOP:
                            pinRect = new Rectangle(deviceBounds.X, deviceBounds.Y, pinImage.Width, pinImage.Height);
                            break;
                        case ImGearARTPinAlignment.LEFT_BOTTOM:
                            pinRect = new Rectangle(deviceBounds.X, deviceBounds.Y + deviceBounds.Height - pinImage.Height, pinImage.Width, pinImage.Height);
                            break;
                        case ImGearARTPinAlignment.RIGHT_TOP:
                            pinRect = new Rectangle(deviceBounds.X + deviceBounds.Width - pinImage.Width, deviceBounds.Y, pinImage.Width, pinImage.Height);
                            break;
                        case ImGearARTPinAlignment.RIGHT_BOTTON:
                            pinRect = new Rectangle(deviceBounds.X + deviceBounds.Width - pinImage.Width, deviceBounds.Y + deviceBounds.Height - pinImage.Height, pinImage.Width, pinImage.Height);
                            break;
                    }
                }
                graphics.DrawImage(pinImage, pinRect, 0, 0, pinImage.Width, pinImage.Height, GraphicsUnit.Pixel, pinAttributes);
                pinAttributes.Dispose();
                pinImage.Dispose();
                pinStream.Dispose();
            }

            object calloutShape = null;
            if (null != Callout)
            {
                Pen calloutPen = null;
                if (null != Callout.Line)
                {
                    // The callout pen takes its own line color with the mark opacity. Without a
                    // line color it uses the border color, and if that is transparent it borrows
                    // the border pen below.
                    float lineWidth = context.E.ScaleLength(Callout.Line.Width);
                    Color lineColor = Color.Transparent;
                    if (null != Callout.Line.Color)
                        lineColor = context.Q(m_Mark.Opacity, Callout.Line.Color.Red, Callout.Line.Color.Green, Callout.Line.Color.Blue);
                    else
                        lineColor = borderColor;

                    if (lineColor != Color.Transparent)
                    {
                        calloutPen = new Pen(lineColor, lineWidth);
                        ImGearARTBorder.ApplyDashStyle(calloutPen, Callout.Line.Style);
                    }
                }
                if (null == calloutPen && null != borderPen)
                    calloutPen = borderPen;

                // The callout point is stored relative to X, Y; here it becomes absolute and is
                // then mapped to device space.
                ImGearPoint calloutPoint = XmlConverter.FromXmlPoint(X + Callout.X, Y + Callout.Y);
                Point devicePoint = context.E.MapPoint(calloutPoint);
                // The shape returned by Callout.D decides how the outline is drawn below.
                calloutShape = Callout.D(graphics, calloutPen, fillBrush, deviceBounds, devicePoint);
            }

            if (null != borderPen)
            {
                // The outline is a rectangle when there is no callout shape or the shape is a
                // Rectangle, and a polyline when it is a point array. Any other result draws no
                // outline here.
                if (null == calloutShape || calloutShape is Rectangle)
                    graphics.DrawRectangle(borderPen, deviceBounds);
                else if (calloutShape is Point[])
                    graphics.DrawLines(borderPen, (Point[])calloutShape);
            }
        }

        /// <summary>
        /// Adds a 4x4 handle centered on the absolute callout point, filled with K and outlined
        /// with L, on top of the base highlight.
        /// </summary>
        internal override void DrawHighlight(RenderContext context, Graphics graphics)
        {
            base.DrawHighlight(context, graphics);
            if (null != Callout)
            {
                ImGearPoint calloutPoint = XmlConverter.FromXmlPoint(X + Callout.X, Y + Callout.Y);
                Brush brush = new SolidBrush(K);
                Pen pen = new Pen(L, 1f);
                Point devicePoint = context.E.MapPoint(calloutPoint);
                graphics.FillRectangle(brush, devicePoint.X - 2, devicePoint.Y - 2, 4, 4);
                graphics.DrawRectangle(pen, devicePoint.X - 2, devicePoint.Y - 2, 4, 4);
            }
        }

        /// <summary>
        /// Hands this mark to the visitor's H method along with the view settings and mapper; a
        /// null visitor does nothing.
        /// </summary>
        internal override void Accept(MarkVisitor visitor, ViewSettings settings, CoordinateMapper mapper)
        {
            if (null != visitor)
            {
                visitor.H(this, settings, mapper);
            }
        }

        /// <summary>
        /// Hit testing goes through the shared ImGearARTPage.defaultPageHolder visitor; without one
        /// the result is always OUTSIDE.
        /// </summary>
        internal override ImGearARTMarkHitTest HitTest(ImGearDoublePoint point, ViewSettings settings, CoordinateMapper mapper, bool selected)
        {
            MarkVisitor visitor = ImGearARTPage.defaultPageHolder;
            if (null != visitor)
            {
                return visitor.I(this, point, settings, mapper, selected);
            }
            return ImGearARTMarkHitTest.OUTSIDE;
        }

        /// <summary>
        /// Writes the type directly, with no MC call and no notification.
        /// </summary>
        internal override void SetMarkType(ImGearARTMarkType markType)
        {
            m_Mark.Mark.Type = (int)markType;
        }

        /// <summary>
        /// Runs only when both the record and its Mark element exist, storing the result of CC in
        /// UserData before calling GC.
        /// </summary>
        internal override void SaveUserData()
        {
            if (null != m_Mark && null != m_Mark.Mark)
            {
                m_Mark.Mark.UserData = CC();
                GC(m_Mark.Mark);
            }
        }

        internal override void LoadUserData(LoadContext context)
        {
            // J is cleared first, so a mark with null or empty user data ends with J null;
            // non-empty data is passed to DC and then EC.
            J = null;
            if (null != m_Mark && null != m_Mark.Mark && null != m_Mark.Mark.UserData)
            {
                if (m_Mark.Mark.UserData.Length > 0)
                {
                    DC(m_Mark.Mark.UserData);
                    EC(m_Mark.Mark);
                }
            }
        }

        /// <summary>
        /// Writes the bounds directly. It skips MC, PropertyChanged and the AutoSize guard, which
        /// is why Draw can use it to store measured sizes.
        /// </summary>
        internal void SetBounds(int x, int y, int width, int height)
        {
            if (m_Mark.Bounds.X != x)
                m_Mark.Bounds.X = x;
            if (m_Mark.Bounds.Y != y)
                m_Mark.Bounds.Y = y;
            if (m_Mark.Bounds.Width != width)
                m_Mark.Bounds.Width = width;
            if (m_Mark.Bounds.Height != height)
                m_Mark.Bounds.Height = height;
        }
        #endregion

        #region IImGearARTMark
        /// <summary cref="IImGearARTMark.Move"/>
        public override void Move(Int32 offsetX, Int32 offsetY)
        {
            // Offsets are added unconditionally. Notification is raised only for a nonzero axis,
            // so Move(5, 0) raises "X" alone.
            MC(ImGearARTAccessRights.Move);

            m_Mark.Bounds.X += offsetX;
            m_Mark.Bounds.Y += offsetY;

            if (0 != offsetX)
                OnPropertyChanged("X");
            if (0 != offsetY)
                OnPropertyChanged("Y");
        }

        /// <summary cref="IImGearARTMark.Rotate"/>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // OC transforms the bounds around the center by the rotation angle.
            ImGearRectangle bounds = XmlConverter.ToXmlBounds(m_Mark.Bounds);
            bounds = OC(center, bounds, rotationAngle);
            if (null != m_Mark.Callout)
            {
                // The callout's absolute point is taken from the old X, Y, so this must run before
                // X and Y are reassigned below. It is then stored relative to the new top-left:
                // for example, an old X of 10 with an offset of 40 gives 50, and if it rotates to
                // 230 with a new Left of 200, the offset becomes 30.
                ImGearPoint pointOfTheCallout = XmlConverter.FromXmlPoint(X + m_Mark.Callout.X, Y + m_Mark.Callout.Y); 
                pointOfTheCallout = NC(center, pointOfTheCallout, rotationAngle);
                m_Mark.Callout.X = pointOfTheCallout.X - bounds.Left;
                m_Mark.Callout.Y = pointOfTheCallout.Y - bounds.Top;
            }

            // These go through the property setters, so they call MC and notify; Width and Height
            // are ignored while AutoSize is on.
            X = bounds.Left;
            Y = bounds.Top;
            Width = bounds.Width;
            Height = bounds.Height;
            // RC derives the new orientation from the stored orientation and the angle.
            Orientation = RC((ImGearOrientationModes)m_Mark.Orientation, rotationAngle);
        }

        /// <summary cref="IImGearARTMark.Flip"/>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            // Same sequence as Rotate, using QC for the bounds and PC for the callout point. The
            // callout is again captured before X and Y change.
            ImGearRectangle rect = XmlConverter.ToXmlBounds(m_Mark.Bounds);
            rect = QC(center, rect, flipMode);
            if (null != m_Mark.Callout)
            {
                ImGearPoint pointOfCallout = XmlConverter.FromXmlPoint(X + m_Mark.Callout.X, Y + m_Mark.Callout.Y);
                pointOfCallout = PC(center, pointOfCallout, flipMode);
                m_Mark.Callout.X = pointOfCallout.X - rect.Left;
                m_Mark.Callout.Y = pointOfCallout.Y - rect.Top;
            }

            X = rect.Left;
            Y = rect.Top;
            Width = rect.Width;
            Height = rect.Height;
            Orientation = RC((ImGearOrientationModes)m_Mark.Orientation, flipMode);
        }

        /// <summary cref="IImGearARTMark.GetRenderBounds"/>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            MarkGeometry helper = new MarkGeometry(pageDisplay);
            // A visible border widens the bounds by its width plus 2 on every side. Shading adds
            // twice the width plus 2 on the right and bottom. For a border width of 3, the left
            // edge is X - 5 and the right edge is X + Width + 13.
            Int32 borderInflate = null != Border && null != Border.Color && 0 < Border.Width ? Border.Width + 2 : 0;
            Int32 borderShadingInflate = BorderShading && (null != Border && null != Border.Color && 0 < Border.Width) ? Border.Width * 2 + 2 : 0;
            helper.AddPoint(new ImGearPoint(X - borderInflate, Y - borderInflate));
            helper.AddPoint(new ImGearPoint(X + Width + borderInflate + borderShadingInflate, Y + Height + borderInflate + borderShadingInflate));

            if (null != Callout)
            {
                Int32 delta1 = 0, delta2 = 0;
                ImGearPoint[] points = new ImGearPoint[0];

                ImGearPoint point = new ImGearPoint();
                // Two diagonal tests decide which edge the callout attaches to. If the point lies
                // above the main diagonal and right of the anti-diagonal, it uses the right edge;
                // above and not right, the top edge; below and right, the bottom edge; otherwise,
                // the left edge. The arithmetic uses integers, for example with 100x50 bounds and
                // a callout at (150, 25).
                if ((Callout.X - Callout.Y * Width / Height) > 0)
                {
                    if ((Callout.X + Callout.Y * Width / Height) > Width)
                    {
                        // For that example, 150 - 50 is greater than 0 and 150 + 50 is greater
                        // than 100, so the right edge is used. delta2 is 6, and since Y 25 is not
                        // below 25, the point is (X + 100, Y + 37). The attachment sits at a
                        // quarter or three quarters along the edge.
                        delta2 = Height / 8;
                        if (Callout.Y < Height / 2)
                            point = new ImGearPoint(X + Width, Y + Height / 4);
                        else
                            point = new ImGearPoint(X + Width, Y + 3 * Height / 4);
                    }
                    else
                    {
                        delta1 = Width / 8;
                        if (Callout.X < Width / 2)
                            point = new ImGearPoint(X + Width / 4, Y);
                        else
                            point = new ImGearPoint(X + 3 * Width / 4, Y);
                    }
                }
                else
                {
                    if ((Callout.X + Callout.Y * Width / Height) > Width)
                    {
                        delta1 = Width / 8;
                        if (Callout.X < Width / 2)
                            point = new ImGearPoint(X + Width / 4, Y + Height);
                        else
                            point = new ImGearPoint(X + 3 * Width / 4, Y + Height);
                    }
                    else
                    {
                        delta2 = Height / 8;
                        if (Callout.Y < Height / 2)
                            point = new ImGearPoint(X, Y + Height / 4);
                        else
                            point = new ImGearPoint(X, Y + 3 * Height / 4);
                    }
                }

                // A line callout adds one segment from the tip to the attachment point. A triangle
                // adds two segments to points offset by delta1 or delta2 along the edge.
                switch (Callout.Type)
                {
                    case ImGearARTCalloutType.LINE:
                        points = new ImGearPoint[2];
                        points[0] = new ImGearPoint(Callout.X + X, Callout.Y + Y);
                        points[1] = point;
                        break;
                    case ImGearARTCalloutType.TRIANGLE:
                        points = new ImGearPoint[3];
                        points[0] = new ImGearPoint(Callout.X + X, Callout.Y + Y);
                        points[1] = new ImGearPoint(point.X - delta1, point.Y - delta2);
                        points[2] = new ImGearPoint(point.X + delta1, point.Y + delta2);
                        break;
                }

                // The line width follows the same color fallback as Draw: the callout line when it
                // has a color, then the border, then 0.
                Int32 lineWidth = (null != Callout.Line && null != Callout.Line.Color)
                                  ? Callout.Line.Width : (null != Border && null != Border.Color) ? Border.Width : 0;

                // Caps are added in both directions of each segment so that the line ends at the
                // tip and at the box are both covered.
                for (Int32 i = 1; i < points.Length; i++)
                {
                    helper.AddCapPoints(points[0], points[i], lineWidth, ImGearARTCapStyle.Flat);
                    helper.AddCapPoints(points[i], points[0], lineWidth, ImGearARTCapStyle.Flat);
                }
            }

            // The selection handles are also included, so the render bounds cover the highlight
            // drawn around the mark.
            helper.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);

            return helper.GetBounds();
        }
        #endregion

        #region IImGearARTText Implemenation
        #region Edit/non-edit magic methods

        /// <summary cref="IImGearARTText.BeginEdit"/>
        public Boolean BeginEdit(IImGearScrollableView pageView, ImGearPageDisplay pageDisplay)
        {
            // The method returns false only when an exception occurs during setup, in which case
            // EndEdit is called to remove any partly added box.
            Boolean result = true;

            MC(ImGearARTAccessRights.Edit);

            try
            {
                // pageView must also be a UserControl, because it is cast to one here and when
                // adding the box; the converter maps the bounds to device pixels.
                ConverterBase support = new CoordinateConverter(pageView, pageDisplay, (ImGearARTPage)(Object)pageDisplay.ARTPage, ((UserControl)(Object)pageView).CreateGraphics(), 0, 0);

                Rectangle textBounds = support.ToDeviceRect(Bounds);
                
                m_TextBox = new TextBox();
                m_TextBox.Multiline = true;
                m_TextBox.BorderStyle = BorderStyle.FixedSingle;

                // FILE_NAME marks edit the loaded content, not the path.
                if (TextType == ImGearARTTextType.FILE_NAME)
                {
                    m_TextBox.Text = m_ActualText;
                }
                else
                {
                    m_TextBox.Text = Text;
                }
                m_TextBox.ForeColor = Color.FromArgb(TextColor.Red, TextColor.Green, TextColor.Blue);
                
                if (null != FillColor)
                {
                    m_TextBox.BackColor = Color.FromArgb(FillColor.Red, FillColor.Green, FillColor.Blue);
                }
                else
                {
                    m_TextBox.BackColor = Color.White;
                }
                // The box uses the same font conversion as drawing, so the edited text matches its
                // rendered size.
                m_TextBox.Font = support.CreateFont(m_Mark.Font, CoordinateConverter.PixelsPerInch);

                if (AutoSize)
                {
                    // The box is shifted out by its margins and widened by margins plus 10 (height
                    // by margins plus 1). Tag keeps this starting size as the minimum for growth.
                    m_TextBox.Left = textBounds.Left - m_TextBox.Margin.Left;
                    m_TextBox.Top = textBounds.Top - m_TextBox.Margin.Top ;
                    m_TextBox.Width = textBounds.Width + m_TextBox.Margin.Left + m_TextBox.Margin.Right + 10;
                    m_TextBox.Height = textBounds.Height + m_TextBox.Margin.Top + m_TextBox.Margin.Bottom + 1;
                    m_TextBox.Tag = new SizeF(m_TextBox.Width, m_TextBox.Height);

                    m_TextBox.TextChanged += 
                        (k, e) =>
                        {
                            using (Graphics graphics = m_TextBox.CreateGraphics())
                            {
                                string temp = m_TextBox.Text;
                                StringFormat format = StringFormat.GenericTypographic;

                                // A trailing newline gets a space appended so that the empty last
                                // line is counted in the measured height.
                                if (String.IsNullOrEmpty(temp) == false)
                                    if (temp[temp.Length - 1] == '\n')
                                        temp += " ";

                                SizeF size = graphics.MeasureString(temp, m_TextBox.Font, 0, format);
                                SizeF min_size = (SizeF)m_TextBox.Tag;

                                // The measured size gets the same margin padding as the initial
                                // size and never drops below the size kept in Tag. For example,
                                // text measuring 50x15 with margins of 3 becomes 66x22 before the
                                // comparison.
                                size.Width += m_TextBox.Margin.Left + m_TextBox.Margin.Right + 10;
                                size.Height += m_TextBox.Margin.Top + m_TextBox.Margin.Bottom + 1;

                                size.Width = Math.Max(size.Width, min_size.Width);
                                size.Height = Math.Max(size.Height, min_size.Height);

                                // One more pixel is added after truncation to an integer.
                                m_TextBox.Width = (Int32)size.Width + 1;
                                m_TextBox.Height = (Int32)size.Height + 1;
                            }
                        };
                }
                else
                {
                    // Without AutoSize, the box covers the mark's device bounds exactly.
                    m_TextBox.Bounds = textBounds;
                }

                ((UserControl)(Object)pageView).Controls.Add(m_TextBox);

                ((UserControl)(Object)pageView).Update();

                // Focus is set after the view has been updated.
                m_TextBox.Focus();
            }
            catch (Exception)
            {
                result = false;
                EndEdit(pageView);
            }

            return result;
        }
     
        /// <summary cref="IImGearARTText.EndEdit"/>
        public void EndEdit(IImGearScrollableView pageView)
        {
            MC(ImGearARTAccessRights.Edit);

            // In FILE_NAME mode only m_ActualText receives the edit, and neither the path nor the
            // file changes. Otherwise the Text setter stores it and raises "Text".
            if (null != m_TextBox)
            {
                if (TextType == ImGearARTTextType.FILE_NAME)
                {
                    m_ActualText = m_TextBox.Text;
                }
                else
                {
                    Text = m_TextBox.Text;
                }
            }

            ((UserControl)(Object)pageView).Controls.Remove(m_TextBox); 
                        
            ((UserControl)(Object)pageView).Update();

            // Clearing the field makes a second EndEdit call skip the copy step.
            m_TextBox = null;
        }     

        #endregion        
        #endregion

        /// <summary>
        /// Draw chooses legacy pin placement only when a mark is Legacy and legacy appearance mode
        /// is enabled.
        /// </summary>
        internal enum MarkKind
        {
            Standard = 0,
            Legacy = 1,
        }
    }
}
