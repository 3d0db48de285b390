using System;
using System.Drawing;
using ImageGear.Core;
using ImageGear.Display;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Represents an ART mark that highlights another mark.
    /// </summary>
    /// <remarks>
    /// See also: <see cref="ImGearARTMarkCollection"/>, <see cref="ImGearARTTextStyle"/>
    /// </remarks>
    public class ImGearARTHighlighter : ImGearARTMark
    {
        internal ImGearARTRectangle Rectangle;
        internal ImGearARTHighlighter(MarkRecord p)
        {
            Rectangle = new ImGearARTRectangle(p);
            if (this.IsLegacyAppearanceModeEnabled)
            {
                Rectangle.IsHighlighter = true;
            }
        }
        /// <summary>
        /// Creates a new ART Highlighter.
        /// </summary>
        /// <param name="rect">An object that specifies the x and y coordinates of the highlighter, in pixels at 100% zoom ratio, and the width and height of the highlighter in pixels.</param>
        /// <param name="fillColor">An object that specifies the fill color of the highlighter.</param>
        public ImGearARTHighlighter(IImGearRectangle rect, IImGearRGBQuad fillColor)
        {
            Rectangle = new ImGearARTRectangle(rect, fillColor);
            Rectangle.Opacity = MarkRecord.HighlightOpacity;
            if (this.IsLegacyAppearanceModeEnabled)
            {
                Rectangle.IsHighlighter = true;
            }
        }
        /// <summary>
        /// Returns ART mark selection type.
        /// <para>For more details see <see cref="ImGearARTSelectionType"/>.</para>
        /// </summary>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.SelectionType;
            }
        }
        /// <summary>
        /// Gets or sets an object that holds the user-defined data of the ART mark.
        /// </summary>
        public override object UserData
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.UserData;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);

                if (Rectangle.UserData != value)
                {
                    Rectangle.UserData = value;
                    OnPropertyChanged("UserData");
                }
            }
        }
        /// <summary>
        /// Gets or sets a horizontal coordinate of the upper left corner of the
        /// mark's bounding rectangle, in pixels at 100% zoom ratio.
        /// </summary>
        public int X
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.X;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);

                if (Rectangle.X != value)
                {
                    Rectangle.X = value;
                    OnPropertyChanged("X");
                }
            }
        }
        /// <summary>
        /// Gets or sets a vertical coordinate of the upper left corner of the mark's
        /// bounding rectangle, in pixels at 100% zoom ratio.
        /// </summary>
        public int Y
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.Y;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Move);

                if (Rectangle.Y != value)
                {
                    Rectangle.Y = value;
                    OnPropertyChanged("Y");
                }
            }
        }
        /// <summary>
        /// Gets or sets the width of the mark's bounding rectangle, in pixels at
        /// 100% zoom ratio.
        /// </summary>
        public int Width
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.Width;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);

                if (Rectangle.Width != value)
                {
                    Rectangle.Width = value;
                    OnPropertyChanged("Width");
                }
            }
        }
        /// <summary>
        /// Gets or sets the height of the mark's bounding rectangle, in pixels at
        /// 100% zoom ratio.
        /// </summary>
        public int Height
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.Height;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Resize);

                if (Rectangle.Height != value)
                {
                    Rectangle.Height = value;
                    OnPropertyChanged("Height");
                }
            }
        }
        /// <summary>
        /// Gets or sets a value that determines whether the mark is displayed.
        /// <para><strong>True</strong> indicates that the mark is displayed; otherwise, the mark is not displayed.</para>
        /// </summary>
        public override bool Visible
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.Visible;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);

                if (Rectangle.Visible != value)
                {
                    Rectangle.Visible = value;
                    OnPropertyChanged("Visible");
                }
            }
        }
        /// <summary>
        /// Gets the type of the mark.
        /// <para>For more detail see <see cref="ImGearARTMarkType"/>.</para>
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return ImGearARTMarkType.HIGHLIGHTER;
            }
        }
        /// <summary>
        /// Gets a bounding rectangle that encloses the mark.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.Bounds;
            }
        }
        /// <summary>
        /// Gets or sets an object that specifies the highlighter fill color.
        /// </summary>
        public IImGearRGBQuad FillColor
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return Rectangle.FillColor;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);

                if (Rectangle.FillColor != value)
                {
                    Rectangle.FillColor = value;
                    OnPropertyChanged("FillColor");
                }
            }
        }
        internal override void SaveTo(MarkRecord p)
        {
            Rectangle.CopyToState(p);
            if (this.IsLegacyAppearanceModeEnabled)
            {
                Rectangle.IsHighlighter = true;
            }
        }
        internal override object ToXml()
        {
            return Rectangle.GetXmlObject();
        }
        internal override void Draw(RenderContext p, Graphics g2d)
        {
            Rectangle.Draw(p, g2d);
        }
        
        internal override void SetType(ImGearARTMarkType t)
        {
        }
        /// <summary>
        /// Moves the mark in the x and y directions.
        /// </summary>
        /// <param name="offsetX">The distance, in pixels (at 100% zoom ratio), to be moved along the x axis. Specify positive values to move to the right and negative values to move to the left.</param>
        /// <param name="offsetY">The distance, in pixels (at 100% zoom ratio), to be moved along the y axis. Specify positive values to move down and negative values to move up.</param>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccess(ImGearARTAccessRights.Move);

            Rectangle.Move(offsetX, offsetY);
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
        /// Rotates the highlighter mark around its center point.
        /// </summary>
        /// <param name="center">A an object that specifies the rotation point.</param>
        /// <param name="rotationAngle">The angle, in degrees, that the rectangle should be rotated clockwise around its center point. For more information about valid rotation values see <see cref="ImGearRotationValues"/>. </param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            Rectangle.Rotate(center, rotationAngle);
        }
        /// <summary>
        /// Flips the highlighter mark along the vertical or horizontal axis through its center point.
        /// </summary>
        ///  <param name="center">An object that specifies the axis of reflection (around which the mark is rotated).</param>
        /// <param name="flipMode">A value, from the <see cref="ImGearFlipModes"/>, that specifies how to flip the mark.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            Rectangle.Flip(center, flipMode);
        }
        /// <summary>
        /// Gets the mark's rectangular bounds in the page display's window.
        /// </summary>
        /// <param name="pageDisplay">The page display in whose image window the mark was created.</param>
        /// <returns>The mark's rectangular bounds in the page display's window. This rectangle can be used to optimize redraws.</returns>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            return Rectangle.GetRenderBounds(pageDisplay);
        }

        internal override void PersistUserData()
        {
            Rectangle.SaveUserData();
        }
        internal override void RestoreUserData(LoadContext pt)
        {
            Rectangle.LoadUserData(pt);
        }
    }
}
