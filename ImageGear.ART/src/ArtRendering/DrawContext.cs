namespace ArtRendering {
	using ImageGear.ART.XML;
	
    #region Necessary Private ART Classes

    /// <summary>
    /// Contains information used when painting an artmark.
    /// </summary>
    internal class DrawContext
	{
		/// <summary>
		/// Gets or sets the coordinate converter used to convert the artmark's
		/// bounds into device space (screen coordinates).
		/// </summary>
		public IMarkConverter Converter = null;

		/// <summary>
		/// The coordinate converter under the name 266's drawing state reads it by.
		/// </summary>
		public IMarkConverter DrawTransform
		{
			get { return Converter; }
		}

		/// <summary>
		/// Gets or sets the page view being rendered to.
		/// </summary>
		public ImageGear.Display.IImGearScrollableView View = null;

		/// <summary>
		/// Gets or sets the IGGraphics object used to paint the page.  This is used
		/// by interactive artmarks to access information about clipping regions and
		/// invalid rectangles within the page.
		/// </summary>
		public ImageGear.Display.IGGraphics GraphicsTarget = null;
		
        /// <summary>
        /// Identifies the color to be used by the mark.
        /// </summary>
        public DrawColorProducer ColorProducer;

        /// <summary>
        /// Indicate whether mark is selected.
        /// </summary>
        public bool IsActive;
        
		/// <summary>
		/// Initializes a new instance of the <see cref="DrawContext" /> class.
		/// </summary>
		/// <param name="frmWnd">The page view being rendered to.</param>
		/// <param name="gr">The graphics object used to paint the page.</param>
		/// <param name="coordConverter">The coordinate converter used to convert artmarks' bounds into drawable bounds.</param>
		public DrawContext(ImageGear.Display.IImGearScrollableView frmWnd, ImageGear.Display.IGGraphics gr, IMarkConverter coordConverter)
			: this(frmWnd, gr, coordConverter, -1)
		{
		}
        
		/// <summary>
		/// Initializes a new instance of the <see cref="DrawContext" /> class.
		/// </summary>
		/// <param name="frmWnd">The page view being rendered to.</param>
		/// <param name="gr">The graphics object used to paint the page.</param>
		/// <param name="coordConverter">The coordinate converter used to convert artmarks' bounds into drawable bounds.</param>
		/// <param name="bandSize">The maximum size (in pixels) of the graphics's clipping rectangle.</param>
        public DrawContext(ImageGear.Display.IImGearScrollableView frmWnd, ImageGear.Display.IGGraphics gr, IMarkConverter coordConverter, int bandSize)
		{
			View = frmWnd;
			GraphicsTarget = gr;
			Converter = coordConverter;
			// A band size of -1, the default from the shorter constructor, gives no clipping
			// limit.
			maxBandSize = bandSize;
		}

        /// <summary>
        /// Identifies the color to be produced by the mark.
        /// </summary>
        public enum DrawColorProducer
        {
            DEFAULT = 0,  // to produce mark's color
            /// <summary>
            /// In hit-test mode every color is white, whatever was asked, so the drawn shape can be
            /// read as a mask.
            /// </summary>
            HITTEST,      // to produce white color used by hit testing
        }
        /// <summary>
        /// The DEFAULT case also covers any unknown producer value, so those draw in the mark's own
        /// color.
        /// </summary>
        public System.Drawing.Color GetDrawColor(int alpha, int red, int green, int blue)
        {
            switch (ColorProducer)
            {
            case DrawColorProducer.HITTEST:
                return System.Drawing.Color.White;
            case DrawColorProducer.DEFAULT:
            default:
                return System.Drawing.Color.FromArgb(alpha, red, green, blue);
            }
        }
        public System.Drawing.Color GetDrawColor(int red, int green, int blue)
        {
            // The three-channel overload is always fully opaque (alpha 255).
            return GetDrawColor(255, red, green, blue);
        }

		#region Properties

		int maxBandSize = -1;
		/// <summary>
		/// Gets or sets the maximum size (in pixels) of the graphics's clipping rectangle.
		/// </summary>
		public int BandSize
		{                                          
			get
			{
				return maxBandSize;
			}
			set
			{
				maxBandSize = value;
			}
		}

        #endregion

        #region Static Methods

        /// <summary>
        /// Given a width, height, and rotation, return a <see cref="ImageGear.Core.ImGearSize" />
        /// that accounts for the rotation.
        /// </summary>
        public static ImageGear.Core.ImGearSize GetOrientedSize(int width, int height, ImageGear.Core.ImGearOrientationModes orientation)
		{
			ImageGear.Core.ImGearSize size = new ImageGear.Core.ImGearSize();
			// Quarter-turn orientations swap the size; for example, 100x40 at such an orientation
			// gives cX 40 and cY 100.
			if (ImageGear.Display.ImGearPageDisplay.IsDrawOrientationVertical(orientation))
			{
				size.cX = height;
				size.cY = width;
			}
			else
			{
				size.cX = width;
				size.cY = height;
			}
			return size;
		}

    #endregion
  }

	#endregion Necessary Private ART Classes
}
