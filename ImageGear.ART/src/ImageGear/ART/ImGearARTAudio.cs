using System;
using ImageGear.Core;
using ImageGear.Display;
using ArtRendering;
using System.Drawing;
using ImageGear.ART.XML;

namespace ImageGear.ART {
	/// <summary>
	/// Summary description for ImGearARTAudio.
	/// </summary>
	public class ImGearARTAudio:ImGearARTMark
	{

        /// <summary>
        /// The field initializer runs before every constructor, so the record and rectangle
        /// constructors fill a fresh XML object; the XML constructor then replaces it with the one
        /// passed in.
        /// </summary>
        private ImGearARTAudioXML _data = ArtXmlConverter.CreateAudioXml();

        //************************************************************************
        //internal properties
        //************************************************************************

        internal override ImGearARTSelectionType SelectionType
        {
            get { return ImGearARTSelectionType.RECTANGLE; }
        }

        /// <summary>
        /// Selection uses the plain bounding rectangle, matching the RECTANGLE selection type
        /// above.
        /// </summary>
        internal override Object SelectionData
        {
            get { return Bounds; }
        }

        //************************************************************************
        //public properties
        //************************************************************************

        /// <summary>
        /// Returns audio left x-coordinate.
        /// </summary>
        public int X
        {
            get { return _data.Bounds.X; }
            set { _data.Bounds.X = value; }
        }
        /// <summary>
        /// Returns left y-coordinate.
        /// </summary>
        public int Y
        {
            get { return _data.Bounds.Y; }
            set { _data.Bounds.Y = value; }
        }
        /// <summary>
        /// Returns width.
        /// </summary>
        public int Width
        {
            get { return _data.Bounds.Width; }
            set { _data.Bounds.Width = value; }
        }
        /// <summary>
        /// Returns height.
        /// </summary>
        public int Height
        {
            get { return _data.Bounds.Height; }
            set { _data.Bounds.Height = value; }
        }
        /// <summary>
        /// Returns whether the audio mark is visible.
        /// </summary>
        public override Boolean Visible
        {
            get { return _data.Mark.Visible; }
            set { _data.Mark.Visible = value; }
        }
        /// <summary>
        /// Returns type.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            get { return (ImGearARTMarkType)_data.Mark.Type; }
        }
        /// <summary>
        /// Returns the audio mark drawing area.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            // A new rectangle is built on each call, so changing the returned value does not move
            // the mark; use X, Y, Width, Height or Move instead.
            get { return new ImGearRectangle(X, Y, Width, Height); }
        }
        /// <summary>
        /// Gets or sets the name of the audio file.
		/// </summary>
        public string FileName
        {
            get { return _data.FileName; }
            set { _data.FileName = value; }
        }

        //************************************************************************
        //internal methods
        //************************************************************************
        internal ImGearARTAudio(ImGearARTAudioXML data)
            : base(ImGearARTMarkType.AUDIO)
        {
            _data = data;
        }

        internal override void WriteRecord(MarkRecord iob)
        {
            // Only the bounds and the file name are written to the record; visibility and user
            // data are not part of it.
            iob.Bounds = ArtXmlConverter.RectangleFromXml(_data.Bounds);

            //write the audio file name
            FileNameRecord fileName = new FileNameRecord();
            fileName.StringValue = FileName;
            iob.AddItem("OiFilNam", fileName);               
        }

        internal ImGearARTAudio(MarkRecord iob)
            : base(ImGearARTMarkType.AUDIO)
        {
            //Set the Bounds of the Audio mark
            _data.Bounds = ArtXmlConverter.RectXmlFromRectangle(iob.Bounds);

            //Set the name of the audio file
            //to the Audio mark name
            FileNameRecord st;
            // Every FileNameRecord item is applied in turn, so with duplicates the last one wins;
            // with none, FileName keeps the initializer's default.
            foreach (DataItem pme in iob.Items)
            {
                if (pme.Value is FileNameRecord)
                {
                    st = (FileNameRecord)pme.Value;
                    FileName = st.StringValue;
                }
            }

        }

        /// <summary>
        /// Creates an ImGearARTAudio object.
        /// </summary>
        /// <param name="rect">Bounding rectangle of the mark.</param>
        /// <param name="fileName">The name of the audio file to play (.wav).</param>
        public ImGearARTAudio(IImGearRectangle rect, string fileName)
            : base(ImGearARTMarkType.AUDIO)
        {
            _data.Bounds = ArtXmlConverter.RectXmlFromRectangle(rect);
            _data.FileName = fileName;
        }

        internal ImGearARTAudioXML GetXml()
        {
            return _data;
        }

        internal override Object GetState()
        {
            return GetXml();
        }

        internal override void DrawMark(DrawContext paintInfo, Graphics g)
        {
            // Copied so the converter works on its own rectangle rather than a value shared with
            // the mark.
            ImGearRectangle b = new ImGearRectangle(Bounds);
            Rectangle r = paintInfo.Converter.ConvertMarkToDrawableRect(b);

            // The icon is reloaded from the assembly resource on every draw and disposed right
            // after, so nothing is cached between paints.
            using (System.IO.Stream stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream("ImageGear.ART.audio.bmp"))
            using (Image iconAudio = Image.FromStream(stream))
            using (System.Drawing.Imaging.ImageAttributes attr = new System.Drawing.Imaging.ImageAttributes())
            {
                // Both ends of the color key are the same value, so only pixels of exactly that
                // color are made transparent.
                Color magenta = Color.FromArgb(0, 255, 0);
                Color garbage = Color.FromArgb(0, 255, 0);
                attr.SetColorKey(magenta, garbage, System.Drawing.Imaging.ColorAdjustType.Default);
                // The whole icon is stretched into the converted drawing rectangle, so its size
                // follows the mark bounds and zoom.
                g.DrawImage(iconAudio, r, 0, 0, iconAudio.Width, iconAudio.Height, GraphicsUnit.Pixel, attr);
            }
        }

        internal override ImGearARTMarkHitTest HitTestRendered(ImGearPoint pt, DrawContext paintInfo, Boolean checkChildren)
        {
            // The point arrives in drawable coordinates and is mapped back to mark space before
            // testing against Bounds.
            ImGearPoint mpt = paintInfo.Converter.ConvertDrawableToMarkPoint(pt);

            if (Bounds.Contains(mpt))
                return ImGearARTMarkHitTest.ONMARK;

            return ImGearARTMarkHitTest.OUTSIDE;
        }

        internal override void ApplyMarkType(ImGearARTMarkType type)
        {
            _data.Mark.Type = (int)type;
        }

        /// <summary>
        /// Moves a mark by a given offset.
        /// </summary>
        /// <param name="offsetX">Horizontal offset to move the mark.</param>
        /// <param name="offsetY">Vertical offset to move the mark.</param>
        public override void Move(int offsetX, int offsetY)
        {
            X += offsetX;
            Y += offsetY;
        }

        /// <summary>
        /// User data is serialized into the XML before an update so it travels with the state.
        /// </summary>
        internal override void BeginUpdate()
        {
            if (_data != null && _data.Mark != null)
                _data.Mark.UserData = UserDataToString();
        }

        internal override void EndUpdate()
        {
            // User data is cleared first, then restored only from a non-empty serialized string;
            // an empty or null string leaves it cleared.
            userDataValue = null;

            if (_data != null && _data.Mark != null && _data.Mark.UserData != null && _data.Mark.UserData.Length > 0)
                StringToUserData(_data.Mark.UserData);
        }

	}
}
