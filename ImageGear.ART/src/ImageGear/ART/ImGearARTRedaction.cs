using System;
using System.Drawing;

using ImageGear.Core;
namespace ImageGear.ART {
	/// <summary>
	/// Redaction mark drawn as a filled rectangle.
	/// </summary>
	[Serializable]
	public class ImGearARTRedaction: ImGearARTMark {
		/// <summary>
		/// Contains current mark type
		/// </summary>
		public override ImGearARTMarkType Type {
			get {
				return ImGearARTMarkType.REDACTION;
			}
		}

		/// <summary>
		/// Every property here forwards to the wrapped rectangle mark cc, so a redaction behaves as
		/// that rectangle in drawing, selection and storage, while reporting the REDACTION type.
		/// </summary>
		internal override ImGearARTSelectionType SelectionType {
			get { return cc.SelectionType; }
		}

		internal override object SelectionData {
			get { return cc.SelectionData; }
		}

		/// <summary><para>X coordinate of the bounding rectangle of mark</para></summary>
		public int X {
			get { return cc.X; }
			set { cc.X = value; }
		}
		/// <summary><para>Y coordinate of the bounding rectangle of mark</para></summary>
		public int Y { 
			get { return cc.Y; }
			set { cc.Y = value; }
		}

		/// <summary><para>Width of the bounding rectangle of mark</para></summary>
		public int Width { 
			get { return cc.Width; }
			set { cc.Width = value; }
		}
		/// <summary><para>Height of the bounding rectangle of mark</para></summary>
		public int Height {
			get { return cc.Height; }
			set { cc.Height = value; }
		}
		/// <summary>
		/// Contains visibility state of the mark
		/// </summary>
		public override bool Visible {
			get {
				return cc.Visible;
			}
			set {
				cc.Visible = value;
			}
		}

		/// <summary>
		/// Returns mark bounds
		/// </summary>
		public override ImGearRectangle Bounds {
			get {
				return cc.Bounds;
			}
		}
		/// <summary>
		/// Fill color of the reduction
		/// </summary>
		public IImGearRGBQuad FillColor {
			get {
				return cc.FillColor;
			}
			set {
				cc.FillColor = value;
			}
		}






		/// <summary>
		/// Loading from a record builds the inner rectangle from the same record that WriteRecord
		/// fills, so a save followed by a load goes through cc on both sides.
		/// </summary>
		internal ImGearARTRedaction(ArtRendering.MarkRecord data) {
			cc = new ImGearARTRectangle(data);
		}
		/// <summary>
		/// Conversion from internal data to saved format
		/// </summary>
		internal override void WriteRecord(ArtRendering.MarkRecord data) {
			cc.WriteRecord(data);
		}


		internal ImGearARTRectangle cc;



		#region Mark specific constructors
		/// <summary>
		/// Constructor of redaction
		/// </summary>
		/// <param name="rect">Redaction rectangle</param>
		/// <param name="fillColor">Fill color of redaction</param>
		public ImGearARTRedaction(IImGearRectangle rect, IImGearRGBQuad fillColor) {
			cc = new ImGearARTRectangle(rect, fillColor);
		}
		#endregion Mark specific constructors



		internal override object GetState() {
			return cc.GetState();
		}
		internal override void DrawMark(ArtRendering.DrawContext storage, Graphics viewGraphics) {
			cc.DrawMark(storage, viewGraphics);
		}
		#region Mark specific drawing serivces

		/// <summary>
		/// The type is fixed as REDACTION by the Type getter, so there is nothing to store.
		/// </summary>
		internal override void ApplyMarkType(ImGearARTMarkType type) {
			// actually nothing to do here...
		}
		#endregion Mark specific drawing serivces



		/// <summary>
		/// Performs tasks need to be done before getting coords convertion
		/// </summary>
		internal override void BeginUpdate() {
			cc.BeginUpdate();
		}
		/// <summary>
		/// Performs tasks need to be done after getting coords convertion
		/// </summary>
		internal override void EndUpdate() {
			cc.EndUpdate();
		}


		#region Mark drawing error correction

		/// <summary>
		/// Mark moving methods
		/// </summary>
		/// <param name="offsetX">Relative horizontal shift in mark coordinates</param>
		/// <param name="offsetY">Relative vertical shift in mark coordinates</param>
		public override void Move(int offsetX, int offsetY) {
			cc.Move(offsetX, offsetY);
			return;
		}
		#endregion Mark drawing error correction
	}
}
