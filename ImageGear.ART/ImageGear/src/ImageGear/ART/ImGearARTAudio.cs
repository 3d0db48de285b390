using System;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Reflection;
using ImageGear.Core;
using ImageGear.Display;
using ImageGear.ART.XML;
using App.Annotations;

namespace ImageGear.ART
{
    /// <summary>
    /// Represents an ART mark that plays an audio file.
    /// </summary>
    /// <remarks>
    /// See also: ImGearARTMarkCollection, ImGearARTText, ImGearARTFileAttachment
    /// </remarks>
    public class ImGearARTAudio : ImGearARTMark
    {
        private ImGearARTAudioXML markXml = XmlConverter.CreateAudioXml();
        internal ImGearARTAudio(ImGearARTAudioXML a) : base(ImGearARTMarkType.AUDIO)
        {
            markXml = a;
        }
        internal ImGearARTAudio(MarkRecord p) : base(ImGearARTMarkType.AUDIO)
        {
            markXml.Bounds = XmlConverter.ToXmlRectangle(p.Bounds);

            foreach (ShapeEntry mark in p.Shapes)
            {
                if (mark.Data is AudioFileData)
                {
                    AudioFileData fileData = (AudioFileData)mark.Data;

                    FileName = fileData.FileName;
                }
            }
        }
        /// <summary>
        /// Creates an ART audio clip.
        /// </summary>
        /// <param name="rect">An object that specifies the x and y coordinates of the audio clip, in pixels at 100% zoom ratio, and the width and height of the audio clip in pixels.</param>
        /// <param name="fileName">The full path of the WAV file to play.</param>
        public ImGearARTAudio(IImGearRectangle rect, string fileName)
            : base(ImGearARTMarkType.AUDIO)
        {
            markXml.Bounds = XmlConverter.ToXmlRectangle(rect);
            markXml.FileName = fileName;
        }
        /// <summary>
        /// Returns ART mark selection type.
        /// </summary>
        public override ImGearARTSelectionType SelectionType
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return ImGearARTSelectionType.Rectangle;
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

                return markXml.Bounds.X;
            }
            set 
            {
                CheckAccess(ImGearARTAccessRights.Move);

                if (markXml.Bounds.X != value)
                {
                    markXml.Bounds.X = value;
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

                return markXml.Bounds.Y;
            }
            set 
            {
                CheckAccess(ImGearARTAccessRights.Move);

                if (markXml.Bounds.Y != value)
                {
                    markXml.Bounds.Y = value;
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

                return markXml.Bounds.Width;
            }
            set 
            {
                CheckAccess(ImGearARTAccessRights.Resize);

                if (markXml.Bounds.Width != value)
                {
                    markXml.Bounds.Width = value;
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

                return markXml.Bounds.Height;
            }
            set 
            {
                CheckAccess(ImGearARTAccessRights.Resize);

                if (markXml.Bounds.Height != value)
                {
                    markXml.Bounds.Height = value;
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

                return markXml.Mark.Visible;
            }
            set 
            {
                CheckAccess(ImGearARTAccessRights.Edit);

                if (markXml.Mark.Visible != value)
                {
                    markXml.Mark.Visible = value;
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

                return (ImGearARTMarkType)markXml.Mark.Type;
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

                return new ImGearRectangle(X, Y, Width, Height);
            }
        }
        /// <summary>
        /// Gets or sets a value that indicates the full file path and name of the .wav
        /// file to play.
        /// </summary>
        public string FileName
        {
            get
            {
                CheckAccess(ImGearARTAccessRights.View);

                return markXml.FileName;
            }
            set
            {
                CheckAccess(ImGearARTAccessRights.Edit);

                if (markXml.FileName != value)
                {
                    markXml.FileName = value;
                    OnPropertyChanged("FileName");
                }
            }
        }

        internal override void SaveTo(MarkRecord p)
        {
            p.Bounds = XmlConverter.ToXmlBounds(markXml.Bounds);

            AudioFileData fileData = new AudioFileData();
            fileData.FileName = FileName;
            p.AddEntry("FileData", fileData);
        }

        internal ImGearARTAudioXML GetXml()
        {
            return markXml;
        }

        internal override object ToXml()
        {
            return GetXml();
        }
        internal override void Draw(RenderContext p, Graphics g2d)
        {
            ImGearRectangle rect = new ImGearRectangle(this.Bounds);
            
            Rectangle rc = p.Converter.ToDeviceRectangle(rect);

            using (Stream stm = Assembly.GetExecutingAssembly().GetManifestResourceStream("ImageGear.ART.Resources.audio.gif"))
            using (Image image = Image.FromStream(stm))
            {
                Color c1 = Color.FromArgb(0, 255, 0);
                Color c2 = Color.FromArgb(0, 255, 0);

                using (ImageAttributes l = new ImageAttributes())
                {
                    l.SetColorKey(c1, c2, ColorAdjustType.Default);

                    g2d.DrawImage(image, rc, 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, l);
                }
            }
        }
        internal override ImGearARTMarkHitTest HitTest(ImGearPoint p, RenderContext co, bool i)
        {
            ImGearPoint p2 = co.Converter.ToImagePoint(p);

            if (this.Bounds.Contains(p2))
            {
                return ImGearARTMarkHitTest.ONMARK;
            }
            return ImGearARTMarkHitTest.OUTSIDE;
        }
        internal override void SetType(ImGearARTMarkType t)
        {
            markXml.Mark.Type = (int)t;
        }

        /// <summary>
        /// Moves the mark in the x and y directions.
        /// </summary>
        /// <param name="offsetX">The distance, in pixels (at 100% zoom ratio), to be moved along the x axis. Specify positive values to move to the right and negative values to move to the left.</param>
        /// <param name="offsetY">The distance, in pixels (at 100% zoom ratio), to be moved along the y axis. Specify positive values to move down and negative values to move up.</param>
        public override void Move(int offsetX, int offsetY)
        {
            CheckAccess(ImGearARTAccessRights.Move);

            X = X + offsetX;
            Y = Y + offsetY;
        }
        /// <summary>
        /// Rotates the audio mark around its center point.
        /// </summary>
        /// <param name="center">A an object that specifies the rotation point.</param>
        /// <param name="rotationAngle">The angle, in degrees, that the rectangle should be rotated clockwise around its center point. For more information about valid rotation values see <see cref="ImGearRotationValues"/>. </param>
        public override void Rotate(ImGearPoint center, ImGearRotationValues rotationAngle)
        {
            ImGearRectangle rc = XmlConverter.ToXmlBounds(markXml.Bounds);

            rc = ImGearARTMark.RotateRectangle(center, rc, rotationAngle);
            X = rc.Left;
            Y = rc.Top;
            Width = rc.Width;
            Height = rc.Height;
        }
        /// <summary>
        /// Flips the audio mark along the vertical or horizontal axis through its center point.
        /// </summary>
        ///  <param name="center">An object that specifies the axis of reflection (around which the mark is rotated).</param>
        /// <param name="flipMode">A value, from the <see cref="ImGearFlipModes"/>, that specifies how to flip the mark.</param>
        public override void Flip(ImGearPoint center, ImGearFlipModes flipMode)
        {
            ImGearRectangle rc = XmlConverter.ToXmlBounds(markXml.Bounds);

            rc = ImGearARTMark.FlipRectangle(center, rc, flipMode);
            X = rc.Left;
            Y = rc.Top;
            Width = rc.Width;
            Height = rc.Height;
        }
        /// <summary>
        /// Gets the mark's rectangular bounds in the page display's window.
        /// </summary>
        /// <param name="pageDisplay">The page display in whose image window the mark was created.</param>
        /// <returns>The mark's rectangular bounds in the page display's window. This rectangle can be used to optimize redraws.</returns>
        public override ImGearRectangle GetRenderBounds(IImGearPageDisplay pageDisplay)
        {
            MarkGeometry coordinateMapper = new MarkGeometry(pageDisplay);
            coordinateMapper.AddPoint(new ImGearPoint(X, Y));
            coordinateMapper.AddPoint(new ImGearPoint(X + Width, Y + Height));

            // Add the selection handles too
            coordinateMapper.AddSelectionPoints(SelectionType, SelectionPoints, 4, Bounds, 4);

            return coordinateMapper.GetBounds();
        }

        internal override void PersistUserData()
        {
            if (markXml != null)
            {
                if (markXml.Mark != null)
                {
                    markXml.Mark.UserData = SerializeUserData();

                    SaveMarkState(markXml.Mark);
                }
            }
        }

        internal override void RestoreUserData(LoadContext pt)
        {
            UserDataCache = null;

            if (markXml != null)
            {
                if (markXml.Mark != null)
                {
                    if (markXml.Mark.UserData != null && markXml.Mark.UserData.Length > 0)
                    {
                        DeserializeUserData(markXml.Mark.UserData);

                        LoadMarkState(markXml.Mark);
                    }
                }
            }
        }
    }
}
