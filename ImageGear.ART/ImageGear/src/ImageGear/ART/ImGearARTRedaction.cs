using system = System;
using sd = System.Drawing;
using App.Annotations;
using ImageGear.Display;
using ImageGear.Core;

namespace ImageGear.ART
{
    /// <summary>
    /// Represents a Redaction Mark.
    /// It is used to conceal parts of a document.
    /// </summary>
    public class ImGearARTRedaction : ImGearARTMark
    {
        /// <summary>
        /// an object containing most of the redaction mark's common functionality
        /// </summary>
        internal ImGearARTRectangle Shape;

        /// <summary>
        /// Constructor used when reading from a mark record
        /// </summary>
        /// <param name="record">The object containing the appearance data</param>
        internal ImGearARTRedaction(MarkRecord record)
        {
            // No mark type is passed to a base constructor here, and the Type property always
            // returns REDACTION.
            Shape = new ImGearARTRectangle(record);
        }
        /// <summary>
        /// Constructor for creating a new mark
        /// </summary>
        /// <param name="rect">The redaction's bounding rectangle</param>
        /// <param name="fillColor">The color of the redaction appearance</param>
        public ImGearARTRedaction(IImGearRectangle rect,
                                          IImGearRGBQuad fillColor)
        {
            Shape = new ImGearARTRectangle(rect, fillColor);
        }

        /// <summary>
        /// Gets the selection Display type.
        /// </summary>
        /// <returns>One of the enumerated constants in <see cref="ImGearARTSelectionType"/></returns>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.SelectionType;
            }
        }

        /// <summary>
        /// Gets or sets the UserData property
        /// </summary>
        /// <returns>A value of type Object. This value can point to any object that the user
        /// want to associate with the mark.</returns>
        public override object UserData
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.UserData;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // Compares references, so assigning an equal but separate object still counts as a
                // change.
                if (Shape.UserData != value)
                {
                    Shape.UserData = value;
                    OnPropertyChanged(StringTable.GetString2(1));
                }
            }
        }

        /// <summary>
        /// Gets the X Coordinate of the top left corner of the redaction
        /// </summary>
        /// <seealso cref="Width"/>
        /// <returns>The X Coordinate the top left corner</returns>
        public int X
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.X;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);
                if (Shape.X != value)
                {
                    Shape.X = value;
                    OnPropertyChanged(StringTable.GetString2(114));
                }
            }
        }

        /// <summary>
        /// Gets the Y Coordinate of the top left corner of the redaction
        /// </summary>
        /// <see cref="Height"/>
        /// <returns>The Y Coordinate of the top left corner</returns>
        public int Y
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.Y;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);
                if (Shape.Y != value)
                {
                    Shape.Y = value;
                    OnPropertyChanged(StringTable.GetString2(117));
                }
            }
        }

        /// <summary>
        /// Gets the redaction's width in pixels
        /// </summary>
        /// <see cref="X">X</see>
        /// <returns>The width in pixels</returns>
        public int Width
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.Width;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);
                if (Shape.Width != value)
                {
                    Shape.Width = value;
                    OnPropertyChanged(StringTable.GetString2(120));
                }
            }
        }

        /// <summary>
        /// Gets the redaction's height in pixels
        /// </summary>
        /// <see cref="Y">Y</see>
        /// <returns>The height in pixels</returns>
        public int Height
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.Height;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);
                if (Shape.Height != value)
                {
                    Shape.Height = value;
                    OnPropertyChanged(StringTable.GetString2(131));
                }
            }
        }

        /// <summary>
        /// A flag that indicates the visibility state
        /// </summary>
        public override bool Visible
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.Visible;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (Shape.Visible != value)
                {
                    Shape.Visible = value;
                    OnPropertyChanged(StringTable.GetString2(144));
                }
            }
        }

        /// <summary>
        /// The mark type.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ImGearARTMarkType.REDACTION;
            }
        }

        /// <summary>
        /// Gets the mark's bounding rectangle.
        /// </summary>
        /// <returns>An instance of a bounding rectangle</returns>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.Bounds;
            }
        }

        /// <summary>
        /// Gets or sets the FillColor property.
        /// </summary>
        /// <seealso cref="IImGearRGBQuad"/>
        public IImGearRGBQuad FillColor
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return Shape.FillColor;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // The cast to object forces a reference comparison, so a new colour object with
                // the same components still raises a change.
                if ((object)Shape.FillColor != (object)value)
                {
                    Shape.FillColor = value;
                    OnPropertyChanged(StringTable.GetString2(253));
                }
            }
        }

        /// <summary>
        /// Serialize the mark to a mark record
        /// </summary>
        internal override void CopyToState(MarkRecord record)
        {
            Shape.CopyToState(record);
        }
        /// <summary>
        /// Gets the underlying xml object
        /// </summary>
        /// <returns>the underlying xml object</returns>
        internal override object GetXmlObject()
        {
            return Shape.GetXmlObject();
        }

        /// <summary>
        /// Draws the mark.
        /// </summary>
        internal override void Draw(RenderContext context, sd.Graphics graphics)
        {
            Shape.Draw(context, graphics);
        }

        /// <summary>
        /// The type is fixed, so requests to change it are ignored.
        /// </summary>
        internal override void SetMarkType(ImGearARTMarkType markType)
        {
            // do nothing since we can't change our type
        }

        /// <summary>
        /// Serialize the mark to an .net serializable object
        /// </summary>
        internal override void SaveUserData()
        {
            Shape.SaveUserData();
        }

        /// <summary>
        /// Deserialize the mark from an .net serializable object
        /// </summary>
        internal override void LoadUserData(LoadContext context)
        {
            Shape.LoadUserData(context);
        }

        /// <summary>
        /// Moves the mark by the specified offset.
        /// </summary>
        /// <param name="offsetX">Amount to move the mark in the horizontal direction</param>
        /// <param name="offsetY">Amount to move the mark in the vertical direction</param>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccess(ImGearARTAccessRights.Move);
            // Unlike the rich text mark, no separate check is made that the offsets are non-zero
            // before moving; only the notifications depend on them.
            Shape.Move(offsetX, offsetY);
            if (offsetX != 0)
                OnPropertyChanged(StringTable.GetString2(114));
            if (offsetY != 0)
                OnPropertyChanged(StringTable.GetString2(117));
        }

        /// <summary>
        /// Rotates the redaction mark
        /// </summary>
        /// <param name="center">the center of the rotation</param>
        /// <param name="rotationAngle">the angle of rotation in degrees. <see cref="ImGearRotationValues"/></param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // Rotate and Flip raise no change notifications here, unlike Move. Any notification
            // comes from the wrapped shape, not from this mark.
            Shape.Rotate(center, rotationAngle);
        }

        /// <summary>
        /// Flips the redaction mark
        /// </summary>
        /// <param name="center">the center of the flip</param>
        /// <param name="flipMode">the mode of the flip <see cref="ImGearFlipModes"/> </param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            Shape.Flip(center, flipMode);
        }

        /// <summary>
        /// Gets the bounds of the mark, expanded if necessary such
        /// that any portion that would be rendered is within the
        /// returned bounds.
        /// </summary>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            return Shape.GetRenderBounds(pageDisplay);
        }
    }
}
