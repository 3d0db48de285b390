using System;
using App.Annotations;
using ImageGear.ART;
using ImageGear.Core;

namespace ImageGear.ART
{
    /// <summary>
    /// Represents a text mark placed on an image whose content is read from the specified file.
    /// </summary>
    public class ImGearARTTextFromFile : ImGearARTMark
    {
        #region ImGearARTTextFromFile static members

        #endregion

        #region ImGearARTTextFromFile instance members

        #region private fields
        /// <summary>
        /// Every property and method of this mark delegates to this wrapped text mark; this class
        /// adds the access-right checks and change notifications around it.
        /// </summary>
        internal ImGearARTText InnerText;
        #endregion

        #region constructors
        /// <summary>
        /// Builds the mark from a stored record. TextType is set to FILE_NAME so the inner mark
        /// treats Text as a file to read at render time, not as literal text.
        /// </summary>
        internal ImGearARTTextFromFile(MarkRecord record)
        {
            // use constructor with fewest dependency
            InnerText = new ImGearARTText(record);
            InnerText.TextType = ImGearARTTextType.FILE_NAME;
            // Padding depends on the appearance mode: legacy mode keeps 2 units on the first two
            // sides and 0 on the other two, otherwise all sides are 0. All three constructors
            // repeat this same choice, so a change here must be made in each of them.
            if (IsLegacyAppearanceModeEnabled)
            {
                InnerText.Padding = new ImGearARTThickness(2, 2, 0, 0);
            }
            else
            {
                InnerText.Padding = new ImGearARTThickness(0);
            }
        }

        /// <summary>
        /// Default constructor of ImGearARTTextFromFile.
        /// </summary>
        /// <remarks>
        /// This constructor uses all the default parameter values to create an ART text
        /// object that reads the text content from the specified file at the render time.
        /// </remarks>
        public ImGearARTTextFromFile(IImGearRectangle rect, string text, IImGearRGBQuad textColor)
        {
            // The short constructor leaves the remaining inner-text settings at the defaults of
            // ImGearARTText, and then forces FILE_NAME.
            InnerText = new ImGearARTText(rect, text, textColor);
            InnerText.TextType = ImGearARTTextType.FILE_NAME;
            if (IsLegacyAppearanceModeEnabled)
            {
                InnerText.Padding = new ImGearARTThickness(2, 2, 0, 0);
            }
            else
            {
                InnerText.Padding = new ImGearARTThickness(0);
            }
        }

        /// <summary>
        /// Constructs a mark that displays the specified file name as text.
        /// </summary>
        /// <param name="rect">
        /// Rectangle within which the text has to be positioned.
        /// This position will depend on the Padding, HorzAlign and VertAlign parameters.
        /// </param>
        /// <param name="text"></param>
        /// <param name="textColor"></param>
        /// <param name="fontName">Should be a valid font that is installed on a machine.</param>
        /// <param name="fontSize"></param>
        /// <param name="fontStyle"></param>
        public ImGearARTTextFromFile(IImGearRectangle rect, string text,
            IImGearRGBQuad textColor, string fontName, float fontSize, ImGearARTFontStyles fontStyle)
        {
            // The file-name type is already passed here, and it is set again below so all three
            // constructors end in the same state. The other literal arguments (-1, null, false,
            // 255) are passed through as they stand.
            InnerText = new ImGearARTText(rect, text,
                textColor, ImGearARTTextType.FILE_NAME, -1, null, null, false,
                255, fontName, fontSize, fontStyle, null, null);
            InnerText.TextType = ImGearARTTextType.FILE_NAME;
            if (IsLegacyAppearanceModeEnabled)
            {
                InnerText.Padding = new ImGearARTThickness(2, 2, 0, 0);
            }
            else
            {
                InnerText.Padding = new ImGearARTThickness(0);
            }
        }
        #endregion

        #region Properties and Indexers
        /// <summary>
        /// How mark can be selected.
        /// </summary>
        /// <value>The enum value for the specific selection type.</value>
        /// <remarks>Controls the selection behavior for the specific ART mark type.</remarks>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                // Every getter checks View rights first, so a caller without View access gets no
                // value back, not even the fixed mark type.
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.SelectionType;
            }
        }
        
        /// <summary>
        /// Property to associate user data with ART mark.
        /// </summary>
        /// <value>Any user defined data.</value>
        /// <remarks><para>This property cannot be serialized.</para>
        /// <para>If mark is serialized and then deserialized and this property was set on original instance of mark it 
        /// will't be deserialized correctly and would be a null reference. When you set new value to it you need to check 
        /// if it was serialized. In this case you need use <see cref="ImGearARTAnnotation.CallMarkPropertyChanged"/> method 
        /// to inform annotation that it was changed. If mark was not serialized the <see cref="ImGearARTAnnotation.CallMarkPropertyChanged"/> 
        /// would work the same way as <see cref="ImGearARTMark.OnPropertyChanged"/>.</para>
        /// <para>Please also note that this property is not going to be affected no matter what changes might have happened
        /// to underlying mark implementation used internally.</para>
        /// </remarks>
        public override object UserData
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.UserData;
            }
            set
            {
                // Setters check Edit rights before any comparison, so a denied caller fails even
                // when the new value equals the current one.
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // A change is reported only when the value actually differs; assigning the same
                // value raises no OnPropertyChanged. UserData and TextColor are compared with !=,
                // which for reference types here is a reference comparison, so an equal but
                // distinct object still counts as a change.
                if (InnerText.UserData != value)
                {
                    InnerText.UserData = value;
                    OnPropertyChanged("UserData");
                }
            }
        }

        /// <summary>
        /// Determines the display visibility of a mark.
        /// </summary>
        /// <value>A boolean value indicating the visibility of a mark.</value>
        /// <remarks>
        /// Controls whether annotation mark is displayed or not when the annotation is rendered on an image 
        /// by calling <see cref="ImGearARTAnnotation.Render(ImGearPageDisplay)"/> method. This property does
        /// not affect image processing via <see cref="ImGearARTAnnotation.Apply(ImGearPage)"/> method or ART
        /// object serialisation. A similar property, <see cref="ImGearARTText.Printing"/>, 
        /// can be used to control if a mark will be rendered when the annotation is rendered for printing.
        /// </remarks>
        public override bool Visible
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.Visible;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (InnerText.Visible != value)
                {
                    InnerText.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }
        
        /// <summary>
        /// Gets the type of ART mark. 
        /// </summary>
        /// <value>The type of mark.</value>
        /// <exception cref="ObjectDisposedException">The mark is already disposed.</exception>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                // The type is fixed as TEXT_FROM_FILE no matter what the inner text mark reports
                // about itself.
                return ImGearARTMarkType.TEXT_FROM_FILE;
            }
        }

        /// <summary>
        /// Specifies the file name from which the text should be picked up.
        /// </summary>
        /// <value>
        /// Name of the file whose content will be displayed as a text at the time
        /// the appropriate parent annotation is rendered.
        /// </value>
        /// <example>
        /// The following example opens the "ImageGear" annotation (.ART) file and
        /// reads text value from a file named 'Events.txt' that is in the same directory
        /// as the (.ART) file:
        /// <code>
        ///   ImGearARTAnnotation annotation = new ImGearARTAnnotation(@"ImageGear.ART");
        ///   ImGearARTTextFromFile textMark = annotation.Marks[1] as ImGearARTTextFromFile;
        ///   textMark.Text = "Events.txt";
        /// </code>
        /// </example>
        public string Text
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.Text;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                // Text holds the file name, not the displayed content, so this raises a change
                // even though the rendered text is only read later.
                if (InnerText.Text != value)
                {
                    InnerText.Text = value;
                    OnPropertyChanged("Text");
                }
            }
        }

        /// <summary>
        /// Text color.
        /// </summary>
        /// <value>Drawing color.</value>
        /// <remarks>
        /// <para>If printing is enabled the color of text mark doesn't change. So if mark is
        /// white and printing is enabled it's possible that this mark would not be visible.</para>
        /// </remarks>
        public IImGearRGBQuad TextColor
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.TextColor;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (InnerText.TextColor != value)
                {
                    InnerText.TextColor = value;
                    OnPropertyChanged("TextColor");
                }
            }
        }

        /// <summary>
        /// Gets or sets the horizontal offset of the bounding rectangle of the ART mark.
        /// </summary>
        /// <returns>Offset.</returns>
        /// <remarks>
        /// <para>
        /// Used only by scalable annotations. Specifies the non-scaled offset.
        /// </para>
        /// <para>
        /// Value set can be different from value getted because for lines offset have different meaning. 
        /// If you set 20 it can get 15 because offset is calculated "from center of first pixel of Mark to the center of
        /// first pixel of Target".
        /// </para>
        /// </remarks>
        public int X
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.X;
            }
            set
            {
                // Position setters require Move rights, size setters require Resize rights, and
                // style setters require Edit rights, so a caller may move a mark it cannot
                // restyle.
                CheckAccessRights(ImGearARTAccessRights.Move);
                if (InnerText.X != value)
                {
                     InnerText.X = value;
                     OnPropertyChanged("X");
                }
            }
        }

        /// <summary>
        /// Gets or sets the vertical offset of the bounding rectangle of the ART mark.
        /// </summary>
        /// <returns>Offset.</returns>
        /// <remarks>
        /// <para>
        /// Used only by scalable annotations. Specifies the non-scaled offset.
        /// </para>
        /// <para>
        /// Value set can be different from value getted because for lines offset have different meaning. 
        /// If you set 20 it can get 15 because offset is calculated "from center of first pixel of Mark to the center of
        /// first pixel of Target".
        /// </para>
        /// </remarks>
        
        public int Y
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.Y;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Move);
                if (InnerText.Y != value)
                {
                    InnerText.Y = value;
                    OnPropertyChanged("Y");
                }
            }
        }

        /// <summary>
        /// Gets or sets the width of the bounding rectangle of the ART mark.
        /// </summary>
        /// <returns>Width.</returns>
        /// <remarks>
        /// Used only by scalable annotations. Specifies the non-scaled width.
        /// </remarks>
        
        public int Width
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.Width;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Resize);
                if (InnerText.Width != value)
                {
                    InnerText.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Gets or sets the height of the bounding rectangle of the ART mark.
        /// </summary>
        /// <returns>Height.</returns>
        /// <remarks>
        /// Used only by scalable annotations. Specifies the non-scaled height.
        /// </remarks>
        public int Height
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.Height;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Resize);
                if (InnerText.Height != value)
                {
                    InnerText.Height = value;
                    OnPropertyChanged("Height");
                }
            }
        }

        /// <summary>
        /// Coordinates, width and height of bounding rectangle or curved rectangle of the ART mark.
        /// </summary>
        /// <returns>Rectangle with offsets and size.</returns>
        public override ImGearRectangle Bounds
        {
            get
            {
                // Bounds is read-only here; the rectangle is changed through X, Y, Width, Height
                // or Move.
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.Bounds;
            }
        }

        /// <summary>
        /// Name of the font used to display text.
        /// </summary>
        /// <value>Name of the font</value>
        /// <remarks>
        /// <para>This value cannot be null</para>
        /// <para>If font with particular name doesn't exists, default font is used.</para>
        /// </remarks>
        public string FontName
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.FontName;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (InnerText.FontName != value)
                {
                    InnerText.FontName = value;
                    OnPropertyChanged("FontName");
                }
            }
        }
        
        /// <summary>
        /// Gets or sets font size.
        /// </summary>
        /// <value>Font size</value>
        /// <remarks>Font size of font that is used to display text.</remarks>
        public Single FontSize
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.FontSize;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (InnerText.FontSize != value)
                {
                    InnerText.FontSize = value;
                    OnPropertyChanged("FontSize");
                }
            }
        }

        /// <summary>
        /// Style used to display text.
        /// </summary>
        /// <remarks>Used font style for text.</remarks>
        public ImGearARTFontStyles FontStyleART
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.FontStyleART;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (InnerText.FontStyleART != value)
                {
                    InnerText.FontStyleART = value;
                    // The reported property name is "FontStyle", not "FontStyleART", so listeners
                    // must match on that name.
                    OnPropertyChanged("FontStyle");
                }
            }
        }

        /// <summary>
        /// Indicates if the text should use PPM to grow on
        /// </summary>
        public bool FontDisablePPM
        {
            get
            {
                CheckAccessRights(ImGearARTAccessRights.View);
                return InnerText.FontDisablePPM;
            }
            set
            {
                CheckAccessRights(ImGearARTAccessRights.Edit);
                if (InnerText.FontDisablePPM != value)
                {
                    InnerText.FontDisablePPM = value;
                    OnPropertyChanged("FontDisablePPM");
                }
            }
        }
        #endregion

        #region Methods
        /// <summary>
        /// Hands the record to the inner mark; this wrapper keeps no state of its own to store.
        /// </summary>
        internal override void Initialize(MarkRecord record)
        {
            InnerText.WriteState(record);
        }
        internal override object GetTag()
        {
            return InnerText.GetData();
        }
        internal override void Draw(RenderContext context, System.Drawing.Graphics graphics)
        {
            InnerText.Draw(context, graphics);
        }

        /// <summary>
        /// Intentionally empty: the type of this mark never changes.
        /// </summary>
        internal override void OnTypeChanged(ImGearARTMarkType type)
        {
        }
        /// <summary>
        /// Move a ART mark. 
        /// </summary>
        /// <remarks>
        /// <para>Used only by scalable annotations. Changes nonscaled X and Y.</para>
        /// </remarks>
        /// <param name="offsetX">New X offset value.</param>
        /// <param name="offsetY">New Y offset value.</param>
        public override void Move(int offsetX, int offsetY)
        {
            // A single Move check covers both axes. Notifications are sent only for an axis with a
            // nonzero offset, e.g. Move(5, 0) reports only "X".
            CheckAccessRights(ImGearARTAccessRights.Move);
            InnerText.Move(offsetX, offsetY);
            if (offsetX != 0)
            {
                OnPropertyChanged("X");
            }
            if (offsetY != 0)
            {
                OnPropertyChanged("Y");
            }
        }
        /// <summary>
        /// Rotate a ART mark. 
        /// </summary>
        /// <remarks>
        /// <para>You can specify angle in any rotation type in annotation.</para>
        /// <para>Used only by scalable annotation. Reset non-scaled X, Y and/or Width, 
        /// Height values so that these fields match scaled values.</para>
        /// </remarks>
        /// <param name="center">The rotation center.</param>
        /// <param name="rotationAngle">The clockwise rotation angle.</param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // Rotate and Flip change X, Y, Width and Height but make no access check and raise no
            // property notifications, unlike Move and the setters.
            InnerText.Rotate(center, rotationAngle);
        }
        /// <summary>
        /// Flip a ART mark. 
        /// </summary>
        /// <remarks>
        /// <para>Used only by scalable annotation. Reset non-scaled X, Y and/or Width, 
        /// Height values so that these fields match scaled values.</para>
        /// </remarks>
        /// <param name="center">The flipping center.</param>
        /// <param name="flipMode">The flip mode.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            InnerText.Flip(center, flipMode);
        }
        /// <summary>
        /// Get rendered scaled bounds of a ART mark. 
        /// </summary>
        /// <param name="pageDisplay">ImGearPageDisplay where ART layer is rendered.</param>
        /// <returns>A bounds of a ART mark.</returns>
        public override ImGearRectangle GetRenderBounds(ImageGear.Display.IImGearPageDisplay pageDisplay)
        {
            return InnerText.GetRenderBounds(pageDisplay);
        }
        internal override void Reset()
        {
           // Reset and Layout only save and reload the inner mark's user data; everything else
           // stays as it is.
           InnerText.SaveUserData();
        }
        internal override void Layout(LoadContext context)
        {
            InnerText.LoadUserData(context);
        }
        /// <summary>
        /// Enters a mode where you can mouse click to select an ImGearARTTextFromFile object and drag it inside a view.
        /// </summary>
        public bool BeginEdit(ImageGear.Display.IImGearScrollableView pageView, ImageGear.Display.ImGearPageDisplay pageDisplay)
        {
            // Entering or leaving interactive editing needs Edit rights, even though the editing
            // mode lets the user drag the mark, which elsewhere needs Move rights.
            CheckAccessRights(ImGearARTAccessRights.Edit);
            return InnerText.BeginEdit(pageView, pageDisplay);
        }
        /// <summary>
        /// Exits the mode where you can mouse click to select an ImGearARTTextFromFile object and drag it inside a view.
        /// </summary>
        public void EndEdit(ImageGear.Display.IImGearScrollableView pageView)
        {
            CheckAccessRights(ImGearARTAccessRights.Edit);
            InnerText.EndEdit(pageView);
        }
        #endregion

        #endregion
  }
}
