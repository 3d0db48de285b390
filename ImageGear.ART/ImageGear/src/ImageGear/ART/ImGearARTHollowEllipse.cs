using System;
using ImageGear.Formats;
using ImageGear.Core;
using ImageGear.Display;
using System.Drawing;
using System.Drawing.Drawing2D;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Represents a hollow ellipse mark.
    /// </summary>
    public class ImGearARTHollowEllipse : ImGearARTMark
    {
        /// <summary>
        /// Every property forwards to this shared ellipse object. This wrapper adds the access
        /// checks and change notifications.
        /// </summary>
        internal ImGearARTEllipse ellipse;

        internal ImGearARTHollowEllipse(MarkRecord mark)
        {
            ellipse = new ImGearARTEllipse(mark);
        }

        /// <summary>
        /// Initializes a new instance of the ImGearARTHollowEllipse class.
        /// </summary>
        /// <param name="rect">The ImGearRectangle structure that contains the location and size 
        /// of the rectangle that bounds the ellipse.</param>
        /// <param name="borderColor">The ImGearRGBQuad to use for the border color for the ellipse.</param>
        public ImGearARTHollowEllipse(IImGearRectangle rect, IImGearRGBQuad borderColor)
        {
            // The default border is solid with a width of 1. It is not highlighted, and the
            // opacity is whatever the ellipse starts with.
            ellipse = new ImGearARTEllipse(rect, borderColor, ImGearARTPenStyle.SOLID, 1);
        }

        /// <summary>
        /// Initializes a new instance of the ImGearARTHollowEllipse class.
        /// </summary>
        /// <param name="rect">The ImGearRectangle structure that contains the location and size 
        /// of the rectangle that bounds the ellipse.</param>
        /// <param name="borderColor">The ImGearRGBQuad to use for the border color for the ellipse.</param>
        /// <param name="borderWidth">The border width of the ellipse in pixels.</param>
        /// <param name="isHighlighted">Whether the hollow ellipse has Highlight mode turned on.</param>
        public ImGearARTHollowEllipse(IImGearRectangle rect, IImGearRGBQuad borderColor, int borderWidth, bool isHighlighted)
        {
            ellipse = new ImGearARTEllipse(rect, borderColor, ImGearARTPenStyle.SOLID, borderWidth);
            // In the non-legacy mode, highlighting is shown only as MarkRecord.HighlightOpacity
            // versus 255. In legacy mode the IsHighlighter flag is used instead.
            ellipse.Opacity = isHighlighted && !IsLegacyAppearanceModeEnabled ?
                MarkRecord.HighlightOpacity :
                255;
            if (IsLegacyAppearanceModeEnabled)
            {
                ellipse.IsHighlighter = isHighlighted;
            }
        }

        /// <summary>
        /// Gets the selection type of the mark.
        /// </summary>
        /// <value>The selection type.</value>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.SelectionType;
            }
        }

        /// <summary>
        /// Gets or sets the X-coordinate (horizontal).
        /// </summary>
        public int X
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.X;
            }
            set
            {
                // Repositioning needs Move rights, while width and height changes need Resize
                // rights.
                CheckAccess(ImGearARTAccessRights.Move);
                if (ellipse.X != value)
                {
                    ellipse.X = value;
                    OnPropertyChanged("X");
                }
            }
        }

        /// <summary>
        /// Gets or sets the Y-coordinate (vertical).
        /// </summary>
        public int Y
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.Y;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);
                if (ellipse.Y != value)
                {
                    ellipse.Y = value;
                    OnPropertyChanged("Y");
                }
            }
        }

        /// <summary>
        /// Gets or sets the width.
        /// </summary>
        public int Width
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.Width;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);
                if (ellipse.Width != value)
                {
                    ellipse.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }

        /// <summary>
        /// Gets or sets the height.
        /// </summary>
        public int Height
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.Height;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);
                if (ellipse.Height != value)
                {
                    ellipse.Height = value;
                    OnPropertyChanged("Height");
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the mark is visible.
        /// </summary>
        /// <exception cref="ObjectDisposedException">Thrown when mark is disposed.</exception>
        public override bool Visible
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.Visible;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (ellipse.Visible != value)
                {
                    ellipse.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }

        /// <summary>
        /// Gets the mark type.
        /// </summary>
        /// <value>The type of the mark.</value>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ImGearARTMarkType.HOLLOW_ELLIPSE;
            }
        }

        /// <summary>
        /// Gets the Bounds rectangle associated with this ImGearARTMark.
        /// </summary>
        /// <value>The bounds.</value>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.Bounds;
            }
        }

        /// <summary>
        /// Gets or sets the border color of the hollow ellipse.
        /// </summary>
        public IImGearRGBQuad BorderColor
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.Border.Color;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // This compares references, so assigning an equal color held in a different object
                // still raises BorderColor.
                if (ellipse.Border.Color != value)
                {
                    ellipse.Border.Color = value;
                    OnPropertyChanged("BorderColor");
                }
            }
        }

        /// <summary>
        /// Gets or sets the border width of the hollow ellipse.
        /// </summary>
        public int BorderWidth
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.Border.Width;
            }
            set
            {
                // Border width counts as an Edit change, not a Resize change, even though it
                // affects the drawn extent.
                CheckAccess(ImGearARTAccessRights.Edit);
                if (ellipse.Border.Width != value)
                {
                    ellipse.Border.Width = value;
                    OnPropertyChanged("BorderWidth");
                }
            }
        }

        /// <summary>
        /// Gets or sets the user data.
        /// </summary>
        /// <value>The user data.</value>
        public override object UserData
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                return ellipse.UserData;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                if (ellipse.UserData != value)
                {
                    ellipse.UserData = value;
                    OnPropertyChanged("UserData");
                }
            }
        }

        /// <summary>
        /// Gets or sets whether Highlight mode is turned on for the hollow ellipse.
        /// </summary>
        public bool Highlight
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);
                // The result is read from the representation of the current mode. In the
                // non-legacy mode, any opacity below 255 reports true.
                return IsLegacyAppearanceModeEnabled ? ellipse.IsHighlighter : (ellipse.Opacity < 255);
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);
                // Only the representation of the current mode is updated. A change event fires
                // only when that value actually changes.
                if (!IsLegacyAppearanceModeEnabled)
                {
                    int expectedOpacity = (value ? MarkRecord.HighlightOpacity : 255);
                    if (ellipse.Opacity != expectedOpacity)
                    {
                        ellipse.Opacity = expectedOpacity;
                        OnPropertyChanged("Highlight");
                    }
                }
                else
                {
                    if (ellipse.IsHighlighter != value)
                    {
                        ellipse.IsHighlighter = value;
                        OnPropertyChanged("Highlight");
                    }
                }
            }
        }

        internal override void SaveTo(MarkRecord mark)
        {
            ellipse.WriteTo(mark);
        }

        internal override object ToXml()
        {
            return ellipse.GetXmlObject();
        }

        internal override void Draw(RenderContext drawParams, Graphics g)
        {
            ellipse.Draw(drawParams, g);
        }

        /// <summary>
        /// The type is fixed to HOLLOW_ELLIPSE by the Type property, so the requested type is
        /// ignored.
        /// </summary>
        internal override void SetType(ImGearARTMarkType type)
        {
        }

        /// <summary>
        /// Moves the mark.
        /// </summary>
        /// <param name="offsetX">The offset X.</param>
        /// <param name="offsetY">The offset Y.</param>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccess(ImGearARTAccessRights.Move);
            ellipse.Move(offsetX, offsetY);
            // The ellipse is always moved, but events fire only for the axes that actually
            // changed.
            if (offsetX != 0)
                OnPropertyChanged("X");
            if (offsetY != 0)
                OnPropertyChanged("Y");
        }

        /// <summary>
        /// Rotates the ImGearARTMarkPoint around the specified point by specified angle.
        /// </summary>
        /// <param name="center">The point center of rotation.</param>
        /// <param name="rotationAngle">The angle to rotate the graphics.</param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            // No access check is made here. Any rights check is left to the ellipse object.
            ellipse.Rotate(center, rotationAngle);
        }

        /// <summary>
        /// Mirrors or flips the ImGearARTMarkPoint relatively to the axis in the specified point by specified flip mode.
        /// </summary>
        /// <param name="center">The point center of rotation.</param>
        /// <param name="flipMode">The flip mode.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            ellipse.Flip(center, flipMode);
        }

        /// <summary>
        /// Gets a rectangle describing the area of the page that must be redrawn to update a mark, after the mark properties have changed.
        /// </summary>
        /// <param name="pageDisplay">The page display.</param>
        /// <returns></returns>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            // The redraw area comes from the ellipse, which includes border width and handles as
            // it defines them.
            return ellipse.GetRenderBounds(pageDisplay);
        }

        internal override void SaveUserData()
        {
            ellipse.SaveUserData();
        }

        internal override void LoadUserData(LoadContext context)
        {
            ellipse.RestoreUserData(context);
        }
    }
}
