using System;
using ImageGear.Core;
using ArtRendering;
using System.Drawing;

namespace ImageGear.ART {

	/// <summary>
	/// Summary description for ImGearARTFilledPolygon.
	/// </summary>
	public class ImGearARTFilledPolygon : ImGearARTMark {

		/// <summary>
		/// All drawing, hit data and state belong to this inner polygon; this class adds only the
		/// fixed type and the highlight mapping.
		/// </summary>
		internal ImGearARTPolygon Polygon;

		//
		// Internal properties
		//
		internal override ImGearARTSelectionType SelectionType
		{
			get { return Polygon.SelectionType; }
		}

		internal override Object SelectionData
		{
			get { return Polygon.SelectionData; }
		}

		//
		// Public properties
		//

		/// <summary>
		/// Gets or sets a value indicating whether the mark is visible.
		/// </summary>
		public override Boolean Visible
		{
			get { return Polygon.Visible; }
			set { Polygon.Visible = value; }
		}

		/// <summary>
		/// Gets ImGearARTMarkType value, which is a type of the mark.
		/// </summary>
		public override ImGearARTMarkType Type
		{
			get { return ImGearARTMarkType.FILLED_POLYGON; }
		}

		/// <summary>
		/// Gets bounding rectangle.
		/// </summary>
		public override ImGearRectangle Bounds
		{
            get { return Polygon.Bounds; }
        }

		/// <summary>
		/// Gets the coordinates of an indexed point in the filled polygon mark.
		/// </summary>
		/// <param name="index">The 0-based index of the coordinate.</param>
		/// <returns>An ImGearPoint object specifying the required coordinate.</returns>
		public ImGearPoint GetPoint(int index)
		{
			return Polygon.GetPoint(index);
		}

		/// <summary>
		/// Sets the coordinates of an indexed point in the filled polygon mark.
		/// </summary>
		/// <param name="index">The 0-based index of the coordinate.</param>
		/// <param name="point">An ImGearPoint object specifying the new point's coordinate.</param>
		public void SetPoint(int index, ImGearPoint point)
		{
			Polygon.SetPoint(index, point);
		}
		
		/// <summary>
		/// Gets the value of the Points property.
		/// </summary>
		public ImGearPoint[] Points
		{
			get { return Polygon.Points; }
		}

		/// <summary>
		/// Gets the value of the NumberOfPoints property.
		/// </summary>
		public Int32 NumberOfPoints
		{
			get { return Polygon.NumberOfPoints; }
			set { Polygon.NumberOfPoints = value; }
		}

        /// <summary>
        /// Gets or sets the mark fill color.
        /// </summary>
        public IImGearRGBQuad FillColor
        {
            get { return Polygon.FillColor; }
            set { Polygon.FillColor = value; }
        }

        /// <summary>
        /// Gets or sets the highlight flag. The highlight feature
        /// allows you to place highlights on the displayed image that you can see through.
        /// </summary>
        public Boolean Highlight
        {
            // Highlight is stored as opacity: 127 means highlighted, 255 means opaque, and any
            // value below 255 reads back as highlighted.
            get { return (Polygon.Opacity < 255); }
            set { Polygon.Opacity = (value == true) ? 127 : 255; }
        }

		//
		// Internal methods
		//
		internal ImGearARTFilledPolygon(MarkRecord iob)
		{
			Polygon = new ImGearARTPolygon(iob);
			
		}

		internal override void WriteRecord(MarkRecord iob)
		{
			Polygon.WriteRecord(iob); 
		}

        /// <summary>
        /// Creates an ImGearARTFilledPolygon object. 
        /// </summary>
        /// <param name="points">Points of the mark.</param>
        /// <param name="fillColor">Mark fill color.</param>
        public ImGearARTFilledPolygon(ImGearPoint[] points, IImGearRGBQuad fillColor)
		{
			Polygon = new ImGearARTPolygon(points, fillColor);
		}

        /// <summary>
        /// Creates an ImGearARTFilledPolygon object. 
        /// </summary>
        /// <param name="points">Points of the mark.</param>
        /// <param name="fillColor">Mark fill color.</param>
        /// <param name="isHighlighted">Flag indicating whether highlight feature should be applied.</param>
        public ImGearARTFilledPolygon(ImGearPoint[] points, IImGearRGBQuad fillColor, Boolean isHighlighted)
        {
            Polygon = new ImGearARTPolygon(points, fillColor);
            // Same opacity mapping as the Highlight setter, applied after the polygon exists.
            Polygon.Opacity = isHighlighted == true ? 127 : 255;
        }

        internal override object GetState()
        {
            return Polygon.GetState();
        }

		internal override void DrawMark(DrawContext paintInfo, Graphics g)
		{
			Polygon.DrawMark(paintInfo,g);
		}

		/// <summary>
		/// The type is fixed to FILLED_POLYGON, so there is nothing to apply.
		/// </summary>
		internal override void ApplyMarkType(ImGearARTMarkType type)
		{
		}

        /// <summary>
        /// Moves a mark by a given offset.
        /// </summary>
        public override void Move(int offsetX, int offsetY)
        {
            Polygon.Move(offsetX, offsetY);
        }

		internal override void BeginUpdate()
		{
			Polygon.BeginUpdate();
		}

		internal override void EndUpdate()
		{
			Polygon.EndUpdate();
		}

    }
}
