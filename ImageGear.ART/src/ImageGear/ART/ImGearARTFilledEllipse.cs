using System;
using ImageGear.Core;
using ArtRendering;
using System.Drawing;

namespace ImageGear.ART {

	/// <summary>
	/// Summary description for ImGearARTFilledEllipse.
	/// </summary>
	public class ImGearARTFilledEllipse:ImGearARTMark {

		/// <summary>
		/// All geometry, drawing and state belong to this inner ellipse; this class adds only the
		/// fixed type and the highlight mapping.
		/// </summary>
		internal ImGearARTEllipse Ellipse;

		internal override ImGearARTSelectionType SelectionType
		{
			get { return Ellipse.SelectionType; }
		}

		internal override Object SelectionData
		{
			get { return Ellipse.SelectionData; }
		}

		/// <summary>
		/// Gets or sets the left x-coordinate of the bounding rectangle.
		/// </summary>
		public int X
		{
			get { return Ellipse.X; }
			set { Ellipse.X = value; }
		}
		/// <summary>
		/// Gets or sets the top y-coordinate of the ellipse.
		/// </summary>
		public int Y
		{
			get { return Ellipse.Y; }
			set { Ellipse.Y = value; }
		}
		/// <summary>
		/// Gets or sets the width of the filled ellipse mark.
		/// </summary>
		public int Width
		{
			get { return Ellipse.Width; }
			set { Ellipse.Width = value; }
		}
		/// <summary>
		/// Gets or sets the height of the filled ellipse mark.
		/// </summary>
		public int Height
		{
			get { return Ellipse.Height; }
			set { Ellipse.Height = value; }
		}
		/// <summary>
		/// Gets or sets a value indicating whether the mark is visible.
		/// </summary>
		public override Boolean Visible
		{
			get { return Ellipse.Visible;  }
			set { Ellipse.Visible = value; }
		}

		/// <summary>
		/// Returns type.
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get { return ImGearARTMarkType.FILLED_ELLIPSE; }
		}

		/// <summary>
		/// Gets bounding rectangle.
		/// </summary>
		public override ImGearRectangle Bounds
		{
			get { return Ellipse.Bounds; }
		}

		/// <summary>
		/// Gets or sets the fill color of the filled ellipse mark.
		/// </summary>
		public IImGearRGBQuad FillColor
		{
			get { return Ellipse.FillColor; }
			set { Ellipse.FillColor = value; }
		}

        /// <summary>
        /// Sets whether the mark drawing is highlighted or not. The highlight feature
        /// allows you to place highlights on the displayed image that you can see through.
        /// </summary>
        public Boolean Highlight
        {
            // Opacity below 255 reads as highlighted; the setter writes only 127 or 255.
            get { return (Ellipse.Opacity < 255); }
            set { Ellipse.Opacity = (value == true) ? 127 : 255; }
        }

        internal ImGearARTFilledEllipse(MarkRecord iob)
        {
            Ellipse = new ImGearARTEllipse(iob);
        }

        internal override void WriteRecord(MarkRecord iob)
		{
			Ellipse.WriteRecord(iob); 
        }

        /// <summary>
		/// Initializes a new instance of the ImGearARTFilledEllipse class.
		/// </summary>
        /// <param name="rect">An rectangle specifying the filled ellipse bounding rectangle.</param>
        /// <param name="fillColor">Ellipse fill color.</param>
		public ImGearARTFilledEllipse(IImGearRectangle rect, IImGearRGBQuad fillColor)
		{
			Ellipse = new ImGearARTEllipse(rect, fillColor);
        }

        /// <summary>
		/// Initializes a new instance of the ImGearARTFilledEllipse class.
		/// </summary>
        /// <param name="rect">An rectangle specifying the filled ellipse bounding rectangle.</param>
        /// <param name="fillColor">Ellipse fill color.</param>
        /// <param name="isHighlighted">Flag indicating whether highlight feature should be applied.</param>
        public ImGearARTFilledEllipse(IImGearRectangle rect, IImGearRGBQuad fillColor, Boolean isHighlighted)
        {
            Ellipse = new ImGearARTEllipse(rect, fillColor);
            // Highlighting sets half opacity, 127, after the ellipse is built.
            Ellipse.Opacity = isHighlighted == true? 127:255;
        }

        internal override object GetState()
        {
            return Ellipse.GetState();
        }

        internal override void DrawMark(DrawContext paintInfo, Graphics g)
        {
            Ellipse.DrawMark(paintInfo, g);
        }

        /// <summary>
        /// The type is fixed to FILLED_ELLIPSE, so there is nothing to apply.
        /// </summary>
        internal override void ApplyMarkType(ImGearARTMarkType type)
		{

		}

        /// <summary>
        /// Moves a mark by a given offset.
        /// </summary>
        public override void Move(int offsetX, int offsetY)
        {
            Ellipse.Move(offsetX, offsetY);
        }

        internal override void BeginUpdate()
        {
            Ellipse.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            Ellipse.EndUpdate();
        }

    }
}
