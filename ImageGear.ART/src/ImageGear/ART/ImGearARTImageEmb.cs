using System;
using ImageGear.Core;
using ImageGear.Display;
using ArtRendering;
using System.Drawing;

namespace ImageGear.ART {

	/// <summary>
	/// Summary description for ImGearARTImageEmb.
	/// </summary>
	public class ImGearARTImageEmb:ImGearARTMark {
        /// <summary>
        /// Every property and method forwards to this inner image mark; it is set by every
        /// constructor and never null afterwards.
        /// </summary>
        internal ImGearARTImage Image;


        //************************************************************************
        //internal properties
        //************************************************************************

        internal override ImGearARTSelectionType SelectionType
        {
            get { return ImGearARTSelectionType.RECTANGLE; }
        }

        internal override Object SelectionData
        {
            get { return Bounds; }
        }

        //************************************************************************
        //public properties
        //************************************************************************

        /// <summary>
        /// Returns image left x-coordinate.
        /// </summary>
        public int X
        {
            get { return Image.X; }
            set { Image.X = value; }
        }
        /// <summary>
        /// Returns left y-coordinate.
        /// </summary>
        public int Y
        {
            get { return Image.Y; }
            set { Image.Y = value; }
        }
        /// <summary>
        /// Returns width.
        /// </summary>
        public int Width
        {
            get { return Image.Width; }
            set { Image.Width = value; }
        }
        /// <summary>
        /// Returns height.
        /// </summary>
        public int Height
        {
            get { return Image.Height; }
            set { Image.Height = value; }
        }
        /// <summary>
        /// Returns whether the image mark is visible.
        /// </summary>
        public override Boolean Visible
        {
            get { return Image.Visible; }
            set { Image.Visible = value; }
        }
        /// <summary>
        /// Returns type.
        /// </summary>
        public override ImGearARTMarkType Type
        {
            // The type is fixed, so ApplyMarkType below has nothing to change.
            get { return ImGearARTMarkType.IMAGE_EMBEDDED; }
        }
        /// <summary>
        /// Returns the image mark drawing area.
        /// </summary>
        public override ImGearRectangle Bounds
        {
            // This returns the inner image's bounds directly, with no copy made here.
            get { return Image.Bounds; }
        }

		/// <summary>
		/// Returns an ImGearPage object associated with an embedded mark.
		/// </summary>
        public ImGearPage Page
        {
            get { return Image.Page; }
            // Setting the page replaces the inner image's page; the constructor taking a page
            // hands it to ImGearARTImage, which makes the copy.
            set { Image.Page = value; }
        }

        /// <summary>
        /// Gets or sets the orientation mode of the image mark.
        /// </summary>
        public ImGearOrientationModes Orientation
        {
            get { return Image.Orientation; }
            set { Image.Orientation = value; }
        }

        /// <summary>
        /// Gets or sets the fit mode of the image mark similar to the ImGearImageViewProps fit mode.
        /// </summary>
        public ImGearFitModes FitMode
        {
            get { return Image.FitMode; }
            set { Image.FitMode = value; }
        }

        /// <summary>
        /// Gets or sets the way to align the image
        /// horizontally within the area specified by the FitMode property.
        /// </summary>
        public ImGearAlignmentHModes AlignmentH
        {
            get { return Image.AlignmentH; }
            set { Image.AlignmentH = value; }
        }

        /// <summary>
        /// Gets or sets the way to align the image
        /// vertically within the area specified by the FitMode property.
        /// </summary>
        public ImGearAlignmentVModes AlignmentV
        {
            get { return Image.AlignmentV; }
            set { Image.AlignmentV = value; }
        }

        /// <summary>
        /// Gets or sets the aspect ratio of the pixel when an image is drawn in the view.
        /// </summary>
        public double AspectRatio
        {
            get { return Image.AspectRatio; }
            set { Image.AspectRatio = value; }
        }

		/// <summary>
		/// <i>For internal use only.</i>
		/// </summary>
		/// <param name="iob">The internal mark record.</param>
		internal override void WriteRecord(MarkRecord iob)
        {
            // The record layout is that of the inner image mark.
            Image.WriteRecord(iob);
        }

        //************************************************************************
        //internal methods
        //************************************************************************

        internal ImGearARTImageEmb(MarkRecord iob)
        {
            Image = new ImGearARTImage(iob);
        }

		/// <summary>
		/// Creates a ARTImageEmb object with the given bounding rectangle.
		/// The image is unloaded object.
		/// </summary>
        /// <param name="rect">An initial bounding rectangle. It must have same with/height proportional frame as an image.</param>
        public ImGearARTImageEmb(IImGearRectangle rect)
        {
            Image = new ImGearARTImage(rect);
        }

		/// <summary>
		/// Creates a ARTImageEmb object with the given bounding rectangle.
		/// The image of this object will be a copy of an image from the given page.
		/// </summary>
        /// <param name="rect">An initial bounding rectangle. It must have same width/height proportional frame as an image.</param>
		/// <param name="page">A page from which ARTImageEmb object will create its own copy.</param>
        public ImGearARTImageEmb(IImGearRectangle rect, ImGearPage page)
        {
            Image = new ImGearARTImage(rect, page);
        }

        internal override Object GetState()
        {
            return Image.GetState();
        }

        internal override void DrawMark(DrawContext paintInfo, Graphics g)
        {
            Image.DrawMark(paintInfo, g);
        }

        internal override ImGearARTMarkHitTest HitTestRendered(ImGearPoint pt, DrawContext paintInfo, Boolean checkChildren)
        {
            return Image.HitTestRendered(pt, paintInfo, checkChildren);
        }

        internal override void ApplyMarkType(ImGearARTMarkType type)
        {

        }

        /// <summary>
        /// Moves a mark by a given offset.
        /// </summary>
        /// <param name="offsetX">Horizontal offset to move the mark.</param>
        /// <param name="offsetY">Vertical offset to move the mark.</param>
        public override void Move(int offsetX, int offsetY)
        {
            Image.Move(offsetX, offsetY);
        }

        internal override void BeginUpdate()
        {
            Image.BeginUpdate();
        }

        internal override void EndUpdate()
        {
            Image.EndUpdate();
        }

    }
}
