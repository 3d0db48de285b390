using System;
using System.Drawing.Drawing2D;
using ImageGear.ART.XML;
using ImageGear.Core;

namespace ImageGear.ART {
	/// <summary>
	/// ImGear Annotation Marks (ART) HotSpot mark.
	/// This mark is represented as a hatched rectangle area.
	/// </summary>
	[Serializable]
	public class ImGearARTHotSpot: ImGearARTMark {
		/// <summary>
		/// Contains current mark type
		/// </summary>
		public override ImGearARTMarkType Type {
			get {
				// Unlike the redaction mark, the type is read from the stored XML. ApplyMarkType
				// can change it, and the base constructor passes HOTSPOT.
				return (ImGearARTMarkType)cd.Mark.Type;
			}
		}

		internal override ImGearARTSelectionType SelectionType {
			get { return ImGearARTSelectionType.RECTANGLE; }
		}
		internal override object SelectionData {
			get { return Bounds; }
		}

		/// <summary>
		/// The field initializer runs before every constructor body, so cd is never null at
		/// construction. The XML constructor then replaces it with the passed object.
		/// </summary>
		private ImageGear.ART.XML.ImGearARTHotSpotXML cd = ArtRendering.ArtXmlConverter.CreateHotSpotXml();
		/// <summary>
		/// Returns the mark bounding rectangle
		/// </summary>
		public override ImGearRectangle Bounds {
			// A new rectangle is built on each call, so changing the returned value does not move
			// the mark.
			get { return new ImGearRectangle(X, Y, Width, Height); }
		}
		/// <summary><para>X coordinate of the bounding rectangle of mark</para></summary>
		public int X {
			get { return cd.Bounds.X; }
			set { cd.Bounds.X = value; }
		}
		/// <summary><para>Y coordinate of the bounding rectangle of mark</para></summary>
		public int Y { 
			get { return cd.Bounds.Y; }
			set { cd.Bounds.Y = value; }
		}

		/// <summary><para>Width of the bounding rectangle of mark</para></summary>
		public int Width { 
			get { return cd.Bounds.Width; }
			set { cd.Bounds.Width = value; }
		}
		/// <summary><para>Height of the bounding rectangle of mark</para></summary>
		public int Height {
			get { return cd.Bounds.Height; }
			set { cd.Bounds.Height = value; }
		}
		/// <summary>
		/// Opacity of the colorized region
		/// </summary>
		public int Opacity {
			get { return cd.Opacity; }
			set { cd.Opacity = value; }
		}
		/// <summary>
		/// Determines whether mark is visible; if it is not then mark is ignored during
		/// drawing and hit test operations
		/// </summary>
		public override bool Visible {
			get {
				return cd.Mark.Visible;
			}
			set {
				cd.Mark.Visible = value;
			}
		}
		/// <summary>
		/// Fill color of the highlight
		/// </summary>
		public IImGearRGBQuad FillColor {
			get { return ArtRendering.ArtXmlConverter.RgbFromXml(cd.FillColor); }
			set { cd.FillColor = ArtRendering.ArtXmlConverter.RgbXmlFromQuad(value);}
		}

		internal ImGearARTHotSpot(ImageGear.ART.XML.ImGearARTHotSpotXML data): base(ImGearARTMarkType.HOTSPOT) {
			cd = data;
		}
		/// <summary>
		/// Conversion from internal data to saved format
		/// </summary>
		internal override void WriteRecord(ArtRendering.MarkRecord data) {
			data.Bounds = ArtRendering.ArtXmlConverter.RectangleFromXml(cd.Bounds);
			if (this.FillColor != null) data.color1 = new ImGearRGBQuad(FillColor);
			// The saved record keeps only a translucent flag, not the exact opacity. Any value
			// below 255 writes 1, and loading turns a nonzero flag into 127, so for example 200
			// comes back as 127.
			if (Opacity < 255) data.l = 1;
		}



		internal ImGearARTHotSpot(ArtRendering.MarkRecord data): base(ImGearARTMarkType.HOTSPOT) {
			cd.Bounds = ArtRendering.ArtXmlConverter.RectXmlFromRectangle(data.Bounds);
			// FillColor is set through the property, which converts the record's color into XML
			// form.
			FillColor = data.color1;
			if (data.l != 0) this.Opacity = 127;
		}


		#region Mark specific constructors
		/// <summary>
		/// Constructor of hotspot
		/// </summary>
		/// <param name="rect">Rectangle of hotspot</param>
		/// <param name="fillColor">Color of the hotspot that will be drawn</param>
		public ImGearARTHotSpot(IImGearRectangle rect, IImGearRGBQuad fillColor): base(ImGearARTMarkType.HOTSPOT) {
			cd.Bounds = ArtRendering.ArtXmlConverter.RectXmlFromRectangle(rect);
			cd.FillColor = ArtRendering.ArtXmlConverter.RgbXmlFromQuad(fillColor);
		}
		/// <summary>
		/// Constructor of hotspot
		/// </summary>
		/// <param name="rect">Rectangle of hotspot</param>
		/// <param name="fillColor">Color of the hotspot that will be drawn</param>
		/// <param name="opacity">Opacity of the colorized region</param>
		public ImGearARTHotSpot(IImGearRectangle rect, IImGearRGBQuad fillColor, int opacity): base(ImGearARTMarkType.HOTSPOT) {
			cd.Bounds = ArtRendering.ArtXmlConverter.RectXmlFromRectangle(rect);
			cd.FillColor = ArtRendering.ArtXmlConverter.RgbXmlFromQuad(fillColor);
			cd.Opacity = opacity;
		}
		#endregion Mark specific constructors

		#region Conversion routines
		internal ImageGear.ART.XML.ImGearARTHotSpotXML GetXml() {
			return cd;
		}
		internal override object GetState() {
			return this.GetXml();
		}
		/// <summary>
		/// Conversion mark to view compatible type
		/// </summary>
		/// <param name="storage">Drawing context</param>
		/// <param name="viewGraphics">Graphics to draw on</param>
		internal override void DrawMark(ArtRendering.DrawContext storage, System.Drawing.Graphics viewGraphics) {
			ImGearRectangle m_bounds = new ImGearRectangle(Bounds);
			System.Drawing.Rectangle rect = storage.Converter.ConvertMarkToDrawableRect(m_bounds);

			// With no fill color nothing is drawn, although the mark keeps its bounds.
			if (FillColor != null) {
				// The opacity is passed to the draw context, which derives the final color. The
				// hatch leaves three quarters of the pixels transparent, so the image shows
				// through.
				System.Drawing.Color color = storage.GetDrawColor(cd.Opacity, FillColor.Red, FillColor.Green, FillColor.Blue);
				HatchBrush hBrush = new HatchBrush(
					HatchStyle.Percent20,
					color,
					System.Drawing.Color.Transparent);
				viewGraphics.FillRectangle(hBrush, rect);
			}
		}
		#endregion Conversion routines
		#region Mark specific drawing serivces

		internal override void ApplyMarkType(ImGearARTMarkType type) {
			cd.Mark.Type = (int)type;
		}
		#endregion Mark specific drawing serivces

		#region Mark moving routines and error correction

		/// <summary>
		/// Mark moving methods
		/// </summary>
		/// <param name="offsetX">Relative horizontal shift in mark coordinates</param>
		/// <param name="offsetY">Relative vertical shift in mark coordinates</param>
		public override void Move(int offsetX, int offsetY) {
			X += offsetX;
			Y += offsetY;
			return;
		}
		/// <summary>
		/// Performs tasks need to be done before getting mark converted to save form
		/// </summary>
		internal override void BeginUpdate() {
			// User data is flattened into a string on the XML mark before saving. EndUpdate parses
			// it back.
			if (cd != null && cd.Mark != null) {
				cd.Mark.UserData = UserDataToString();
			}
		}
		/// <summary>
		/// Performs tasks need to be done after getting mark converted to save form
		/// </summary>
		internal override void EndUpdate() {
			// userDataValue is cleared first, so an empty or missing string leaves the mark with
			// no user data.
			userDataValue = null;
			if (cd != null && cd.Mark != null && cd.Mark.UserData != null && cd.Mark.UserData.Length > 0) {
				StringToUserData(cd.Mark.UserData);
			}
		}
		#endregion Mark moving routines and error correction
	}
}
