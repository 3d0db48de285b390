namespace ImageGear.Core
{
	/// <summary>
	/// Encapsulates a rectangular region of interest.
	/// </summary>
	public sealed class ImGearROIRectangle : ImGearROI
	{
        /// <summary>
        /// Width of encapsulated rectangle.
        /// </summary>
        public int Width;
		/// <summary>
		/// Height of encapsulated rectangle.
		/// </summary>
		public int Height;

		/// <summary>
		/// Creates rectangular ROI from upper left corner of image.
		/// </summary>
		/// <param name="width">Width of rectangle. Must be positive.</param>
		/// <param name="height">Height of rectangle. Must be positive.</param>
		public ImGearROIRectangle(int width, int height) {
			// Places the rectangle at the image origin.
			this.Left = this.Top = 0;
			this.Width = width;
			this.Height = height;
		}

		/// <summary>
		/// Creates rectangular ROI from specified place of image.
		/// </summary>
		/// <param name="left">Left position of ROI rectangle related to image.</param>
		/// <param name="top">Top position of ROI rectangle related to image.</param>
		/// <param name="width">Width of rectangle. Must be positive.</param>
		/// <param name="height">Height of rectangle. Must be positive.</param>
		public ImGearROIRectangle(int left, int top, int width, int height) {
			this.Left = left;
			this.Top = top;
			this.Width = width;
			this.Height = height;
		}

        public override ImGearROI Clone() {
            return new ImGearROIRectangle(this.Left, this.Top, this.Width, this.Height);
        }

        /// <summary>
        /// A new rectangle is built on every call, so changing it does not move the region.
        /// </summary>
        public override ImGearRectangle BoundRectangle { get { return new ImGearRectangle(this.Left, this.Top, this.Width, this.Height); } }

        /// <summary>
        /// The right and bottom edges are exclusive. A 4x5 rectangle at 2,3 contains x from 2 to 5
        /// and y from 3 to 7.
        /// </summary>
        public override bool PointInRegion(int coordinateX, int coordinateY) {
            return coordinateX >= Left && coordinateY >= Top && coordinateX < Left + Width && coordinateY < Top + Height;
        }
	} //public sealed class ImGearROIRectangle
} //namespace ImageGear.Core
