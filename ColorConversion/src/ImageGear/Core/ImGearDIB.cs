using System;
using App.Metadata;
namespace ImageGear.Core
{
	/// <summary> Base class for all DIB classes. </summary>
	/// <remarks>
	///		<para>
	///			This is an abstract base class used for
	///			implementing specific classes for specific bit-depths.
	///		</para>
	///		<para>
	///			This class implements the 
	///			<see cref="ICloneable"/> interface.
	///		</para>
	/// </remarks>
	public abstract class ImGearDIB : ICloneable 
	{
		#region Private Members
		/// <summary>
		///		DIB width (in pixels)
		/// </summary>
		protected int PixelWidth = 0;
		/// <summary>
		///		DIB height (in pixels)
		/// </summary>
		protected int PixelHeight = 0;
		/// <summary>
		///		The colorspace of the DIB
		/// </summary>
		protected ImGearColorSpace ColorSpaceInfo;
        /// <summary>
        ///     Pixel depth is calculated field that is equal to sum of ChannelDepths
        /// </summary>
        protected int BitDepthLevel;
        /// <summary>
        ///     Channel depths are specified in array of integer values.
        /// </summary>
        protected int[] ChannelDepthArray;
        /// <summary>
        ///     Each channel is storeing signed or unsigned values. This flag indicates
        ///     any signed channel in pixel definition.
        /// </summary>
        protected bool SignedFlag;
		/// <summary> Bits per channel </summary>
		protected int ChannelBits;
        /// <summary>
        ///     Pallete is an array with objects of data type ImGearRGBQuad.
        ///     Size of the Pallete depends of bit depth of the DIB.It is limited by 768 bytes.
        /// </summary>
        protected ImGearRGBQuad[] PaletteEntries;
        /// <summary>
        ///     Storage of additional channel informations.
        /// </summary>
        protected ImGearExtraChannelInfo[] ExtraChannels;
        /// <summary>
        ///     Resolution of the image.  Stored in a ImGearResolution structure.
        /// </summary>
        protected IImGearResolution ResolutionInfo = new ImGearResolution(ImGearResolutionUnits.INCHES );
		#endregion

		#region Protected Methods
        /// <summary>
		///		 Base constructor
		/// </summary>
		/// <param name="width">Width of the DIB in pixels</param>
		/// <param name="height">Height of the DIB in pixels</param>
		/// <param name="colors">The DIB's colorspace</param>
		/// <param name="channels">Definition of channels in the DIB</param>
        protected ImGearDIB( int width, int height, ImGearColorSpace colors, int[] channels )
        {
            // Stores the size, colour space and a private copy of the channel depths; the caller's
            // array can change afterwards without affecting this DIB.
            PixelWidth = width;
            PixelHeight = height;
            ColorSpaceInfo = colors;
            ChannelDepthArray = (int[])channels.Clone();
            // The widest channel, rounded up by BitUtils.RoundUpToChunk, gives the storage element
            // size that ArrayDIB uses to choose byte, short or int pixels.
            ChannelBits = BitUtils.RoundUpToChunk( BitUtils.GetMaxOf( channels ) );
            // Pixel depth is the sum of all channel depths, for example three 8-bit channels give
            // 24.
            BitDepthLevel = BitUtils.SumOf( channels );
        }

		#endregion

		#region Public Methods

		/// <summary> Test to see if the DIB is empty (for example, uninitialized). </summary>
		public abstract bool IsEmpty();

		/// <summary> Allocates memory for the DIB based on the current property values.</summary>
		public abstract void AllocateImage( );
			
        /// <summary>
        /// Returns a reference to the whole pixel store for this DIB.
        /// </summary>
        public abstract ImGearArrayRef GetImage();
        /// <summary>
        /// Returns a reference to the pixel store positioned at the start of the given row.
        /// </summary>
        public abstract ImGearArrayRef GetRaster( int row );

        /// <summary> Returns the pixel value of the pixel at the specified location. </summary>
		/// <param name="column"> X (horizontal) location of the pixel. </param>
		/// <param name="row"> Y (vertical) location of the pixel. </param>
		public abstract ImGearPixel GetPixelCopy( int column, int row );
		
		/// <summary> Updates the pixel value of the pixel at the specified location. </summary>
		/// <param name="column"> X (horizontal) location of the pixel. </param>
		/// <param name="row"> Y (vertical) location of the pixel.</param>
		/// <param name="pixel"> Value to assign to the pixel using an ImGearPixel structure.</param>
        public abstract void UpdatePixelFrom( int column, int row, ImGearPixel pixel );

        /// <summary>
        /// Row, column, line and area accessors copy pixels out or write pixels in; the coordinates
        /// are in pixels, not storage elements.
        /// </summary>
        public abstract ImGearPixelArray GetRowCopy( int column, int row, int pixelsQty );
        public abstract void UpdateRowFrom( int column, int row, ImGearPixelArray pixels );

        public abstract ImGearPixelArray GetColumnCopy( int column, int row, int pixelsQty );
        public abstract void UpdateColumnFrom( int column, int row, ImGearPixelArray pixels );

		public abstract ImGearPixelArray GetLineCopy( int startColumn, int startRow, int endColumn, int endRow );
		public abstract void UpdateLineFrom( int startColumn, int startRow, int endColumn, int endRow, ImGearPixelArray pixels );

        public abstract ImGearPixelArray GetAreaCopy( int startColumn, int startRow, int endColumn, int endRow );
        public abstract void UpdateAreaFrom( int startColumn, int startRow, int endColumn, int endRow, ImGearPixelArray pixels );

        #endregion

		#region Properties

        /// <summary>
        ///     DIB width (in pixels).
        /// </summary>
        public int Width
        {
            get { return PixelWidth;}
        }

        /// <summary>
        ///		DIB height (in pixels)
        /// </summary>
        public int Height
        {
            get { return PixelHeight; }
        }

        /// <summary>
        ///		The DIB's color space.
        /// </summary>
        public ImGearColorSpace ColorSpace
        {
            get { return ColorSpaceInfo; }
        }

        /// <summary>
        ///     Gets the pixel depth, in bits.
        /// </summary>
        public int BitDepth
        {
            get { return BitDepthLevel; }
        }

        /// <summary>
        /// Recomputes the pixel depth after ChannelDepthArray has been changed in place.
        /// </summary>
        internal void InitBitDepth()
        {
            BitDepthLevel = BitUtils.SumOf(ChannelDepthArray);
        }
        /// <summary>
        ///     Number of channels in a pixel.
        /// </summary>
        public int ChannelCount
        {
            get { return ChannelDepthArray.Length; }
        }

        /// <summary>
        ///     Array of channel depths.
        /// </summary>
        public int[] ChannelDepths
        {
            // Returns the internal array itself, so writing to it changes this DIB's channel
            // layout without updating BitDepth until InitBitDepth runs.
            get { return ChannelDepthArray; }
        }

        /// <summary>
        ///     Maximum bits per channel in a pixel.
        /// </summary>
        public int BitsPerChannel
        {
            get { return ChannelBits; }
        }

        /// <summary>
        ///     Gets or sets sign indication of image pixels.
        /// </summary>
        /// <remarks> The sign value affect MIN/MAX values in pixel. </remarks>
        public bool Signed
        {
            get { return SignedFlag; }
            // A signed setting is refused for run-length (1-bit) DIBs and for images with more
            // than one channel; clearing the flag is always accepted.
            set
            {
                if( value == true )
                {
                    if( this is RunLengthDib )
                    {
                        ImGearException.ThrowError(
							ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
							"1bpp DIB can not be signed", 0, 0);
                    }

                    if( ChannelCount > 1 )
                    {
                        ImGearException.ThrowError(
							ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
							"Signed multichannel images are not supported yet", ChannelCount, 0 );
                    }
                }
                SignedFlag = value;
            }
        }

		/// <summary> An array of pixel values in RGB format that is used for indexed colors. </summary>
		/// <remarks>
		///		<para>
		///			A color value in the palette is used as a pixel value. For example,
		///			if the bit depth is 8 and a pixel value in a DIB is 127, 
		///			the color of the pixel is the 128th color in the palette.
		///		</para>
		///		<para>
		///			For the standard Windows palette (8-bit 256-color), the first 10 and 
		///			the last 10 colors are reserved for computing display. If you change
		///			these colors, other Windows programs change to match the new colors.
		///			Your program usually uses only the colors between index 10 and 245.
		///		</para>
		/// </remarks>
		public ImGearRGBQuad[] Palette
		{
			get { return PaletteEntries; }
			set { PaletteEntries = value; }
		}

        /// <summary>
        ///     Gets and sets the DIB's physical resolution.
        /// </summary>
        public IImGearResolution ImageResolution
        {
            get
            {
                return ResolutionInfo;
            }
            set
            {
                // Only the concrete ImGearResolution type is accepted, because GetHorizontalDpi
                // and GetVerticalDpi cast back to it.
                if( ( value is ImGearResolution ) == false )
                {
                    ImGearException.ThrowError(
						ImGearErrorCodes.INVALID_TYPE );
                }
                
                ResolutionInfo = (IImGearResolution)(ImGearResolution)value;
            }
        }

        /// <summary>
        ///		Extra channel storage.
        /// </summary>
        public ImGearExtraChannelInfo[] ExtraChannelInfo
        {
            get { return ExtraChannels; }
            set { ExtraChannels = value; }
        }

		/// <summary>
		/// Creates a DIB with the same size, colour space and channels; pixels are allocated and
		/// copied only when this DIB holds pixel data, so an empty DIB clones to an empty DIB.
		/// </summary>
		public ImGearDIB Clone()
        {
            bool cloneImage = IsEmpty() == false;

            ImGearDIB newDIB = Create( PixelWidth, PixelHeight, ColorSpaceInfo, ChannelDepthArray, cloneImage );

            // Attributes are copied before pixels; CopyPixels requires both DIBs to be the same
            // concrete type and size, which Create guarantees here.
            CopyAttributes( newDIB, this );

            if( cloneImage == true )
            {
                //Copy image only for allocated DIB's
                CopyPixels( newDIB, this );
            }

            return newDIB;
        }

        object ICloneable.Clone()
        {
            return Clone();
        }

        /// <summary>
        ///     Gets horizontal resolution in pixels per inch (PPI).
        /// </summary>
        /// <remarks>
        ///     Gets round to the nearest integer image x resolution in pixels per inch.
        /// </remarks>
        internal int GetHorizontalDpi()
        {
            // ConvertUnits is called on the object held by this DIB, so after this call the stored
            // resolution is in inches.
            ImGearResolution imageResolution = (ImGearResolution)this.ImageResolution;
            imageResolution.ConvertUnits( ImGearResolutionUnits.INCHES );
            // Adding 0.5 before truncation rounds to the nearest integer, for example 299.6 ppi
            // gives 300.
            return (int)( (double)imageResolution.XNumerator / (double)imageResolution.XDenominator + 0.5 );
        }

        /// <summary>
        ///     Gets vertical resolution in pixels per inch (PPI).
        /// </summary>
        /// <remarks>
        ///     Gets round to the nearest integer image y resolution in pixels per inch.
        /// </remarks>
        internal int GetVerticalDpi()
        {
            ImGearResolution imageResolution = (ImGearResolution)this.ImageResolution;
            imageResolution.ConvertUnits( ImGearResolutionUnits.INCHES );
            return (int)( (double)imageResolution.YNumerator / (double)imageResolution.YDenominator + 0.5 );
        }

		#endregion
        /// <summary>
        /// The bounds start at the origin and span the full width and height.
        /// </summary>
        internal ImGearRectangle GetBounds()
        {
            return ( new ImGearRectangle( Width, Height ));
        }

        /// <summary>
        /// Valid ranges are 0 &lt;= x &lt; Width and 0 &lt;= y &lt; Height; anything outside
        /// throws.
        /// </summary>
        internal void ValidateCoordinates( int xpos, int ypos)
        {
            if( ( xpos < 0 || Width <= xpos ) )
            {
				ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
					"X coordinate is out of image bounds.", xpos );
            }

            if( ( ypos < 0 || Height <= ypos ) )
            {
				ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
					"Y coordinate is out of image bounds.", ypos );
            }
        }

        /// <summary>
        /// Factory for concrete DIBs; the licence check runs first, so an unlicensed call throws
        /// even with valid arguments.
        /// </summary>
        internal static ImGearDIB Create( int width, int height, ImGearColorSpace colors, int[] channels, bool allocateBits )
        {
            ImGearLicense.ApplyFeatureLimit( ImGearLicenseFeature.CORE, 10 );
            bool isLicensed = ImGearLicense.IsLicensed();
            if(isLicensed == false)
            {
                ImGearException.ThrowError(
					ImGearErrorCodes.NOT_LICENSED,
					"Product is not licensed.");
            }

            if( channels == null )
            {
                ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
					"Channels array refers to null instance.");
            }

            // One-bit channel layouts get a run-length DIB, which ignores the channels array;
            // every other layout gets an array-backed DIB.
            if( PixelStorage.GetStorageType( channels ) == PixelStorage.StorageType.OneBit )
            {
                return new RunLengthDib( width, height, colors, allocateBits );
            }

            return new ArrayDIB( width, height, colors, channels, allocateBits );

        }

        /// <summary>
        /// Copies the palette, resolution, sign flag and, when both colour spaces carry extra
        /// channels, deep copies of the extra channel records.
        /// </summary>
        internal static void CopyAttributes( ImGearDIB dst, ImGearDIB src )
        {
            //Clone DIB Palette
            if( src.Palette != null )
            {
                // The palette array is cloned so that editing one DIB's palette does not change
                // the other.
                dst.Palette = (ImGearRGBQuad[])src.Palette.Clone();

            }

            /* Clone DIB Properties */
            dst.ImageResolution = (IImGearResolution)(ImGearResolution)src.ImageResolution;
            dst.SignedFlag = src.SignedFlag;

            // Extra channel records are copied only when both source and destination colour spaces
            // contain extra channels and the source has records.
            if( dst.ColorSpace.ContainsExtra == true )
            {
                if( src.ColorSpace.ContainsExtra == true )
                {
                    if( ( src.ExtraChannelInfo != null ) )
                    {
                        // Copy ExtraChannelInfo records
                        ImGearExtraChannelInfo[] dstExtra = (ImGearExtraChannelInfo[])src.ExtraChannelInfo.Clone();
                        // The array Clone is shallow, so each record is cloned individually,
                        // walking from the last index down to 0.
                        for( int i = dstExtra.Length; i-- != 0; )
                        {
                            dstExtra[i] = src.ExtraChannelInfo[i].Clone();
                        }

                        dst.ExtraChannelInfo = dstExtra;
                    }
                }
            }
        }

        /// <summary>
        /// Pixel copying requires the same concrete type and the same width and height, and throws
        /// otherwise.
        /// </summary>
        internal static void CopyPixels( ImGearDIB dst, ImGearDIB src )
        {
            if( dst.GetType().Equals( src.GetType() ) == false )
            {
				ImGearException.ThrowError(
					ImGearErrorCodes.INVALID_TYPE,
					"DIB image couldn't be copied to other instance with different structure.");
            }
            if( ( dst.PixelWidth != src.PixelWidth ) || ( dst.PixelHeight != src.PixelHeight ) )
            {
				ImGearException.ThrowError(
					ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
					"DIB image couldn't be copied to other instance with different width or height.");
            }

            src.CopyImageTo( dst );
        }

        protected abstract void CopyImageTo( ImGearDIB dib );
	}
}
