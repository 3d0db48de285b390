/*
 * Presents a source image's rows in a simpler layout. Indexed images that are not grayscale are
 * expanded through the palette into 8-bit RGB rows. Grayscale-compatible images are rendered into
 * 8-bit rows by an exporter. All other images hand out their own raster rows unchanged. Initialize
 * stores the image, builds the 8-bit channel layout and clears the row cache; before it runs,
 * HasImage is false and most getters return 0. The getters then choose, on each call, between the
 * image's own depths, stride and color space and the 8-bit values that Initialize set up.
 */
using System;
using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;

namespace ColorConversion
{
	internal class ImageRenderState
	{
		public ArrayDIB image;
		/// <summary>
		/// One slot per image row; a slot holds an ImGearArrayRef after that row has been
		/// converted, and null means the row has not been converted yet.
		/// </summary>
		public object[] rowCache;
		public int[] channelDepths;
		public ImGearColorSpace colorSpace;
		public bool isGrayscale;
		/// <summary>
		/// RenderRow creates this on its first call; later calls only move its rectangles.
		/// </summary>
		public ImageExport.ImageExporter resampleOperation;
		public IImGearRGBQuad rgbQuad;
		public ImGearLUT lut;
		private ImGearColorProfile colorProfile;

		public ImageRenderState()
		{
			this.colorSpace = new ImGearColorSpace( ImGearColorSpaceIDs.RGB );
			this.image = null;
			this.resampleOperation = null;
			this.lut = null;
			this.colorProfile = null;
		}

		public bool HasImage()
		{
			return (this.image != null);
		}

		public bool IsIndexed()
		{
			if (HasImage() == false)
				return false;
			ImGearColorSpaceIDs CSpace = this.image.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
			return (CSpace == ImGearColorSpaceIDs.I);
		}

		public void Initialize( ArrayDIB rasProt, ImGearLUT lUT, ImGearColorProfile colorProfile )
		{
			this.image = rasProt;
			this.isGrayscale = IsGrayscaleCompatible(rasProt);
			// A grayscale image with alpha or extra channels keeps RGB and three channels: gray
			// plus alpha gives length 3 and RGB, while plain gray gives length 1 and Gy.
			bool colRaster = true;
			if(this.image.ColorSpace.ContainsAlpha || this.image.ColorSpace.ContainsExtra)
				colRaster = false;
			this.channelDepths = new int[ (this.isGrayscale && colRaster) ? 1:3];
			this.colorSpace = new ImGearColorSpace( ImGearColorSpaceIDs.RGB );
			this.resampleOperation = null;
			if(this.isGrayscale)
			{
				if(colRaster)
					this.colorSpace = new ImGearColorSpace(ImGearColorSpaceIDs.Gy);
			}
			int i;
			for( i=0 ; i < this.channelDepths.Length ; i++ )
			{
				this.channelDepths[i] = 8;
			}
			this.rowCache = new object[this.image.Height];
			for (i=0 ; i < this.rowCache.Length ; i++)
				this.rowCache[i] = null;
			this.rgbQuad = (IImGearRGBQuad) new ImGearRGBQuad(0,0,0);
			this.colorProfile = colorProfile;
			this.lut = lUT;
		}

		public static bool IsGrayscaleCompatible( ArrayDIB rasProt )
		{
			bool res = false;
			if ( rasProt != null)
			{
				ImGearColorSpaceIDs colorspace	= rasProt.ColorSpace.Value;
				// The comparison here is exact, unlike IsIndexed. An indexed image qualifies only
				// if it has a palette, is deeper than 1 bit, and its palette is a gray ramp
				// running up or down.
				if (colorspace == ImGearColorSpaceIDs.I)
				{
					ImGearRGBQuad[] palette = rasProt.Palette;
					if (palette != null)
					{
						if (rasProt.BitDepth > 1)
						{
							if ( PaletteHelper.IsGrayscaleAscending( palette ) ||	PaletteHelper.IsGrayscaleDescending( palette ) )
							{
								res = true;
							}
						}
					}
				}
				else if (colorspace == ImGearColorSpaceIDs.Gy)
				{
					res = true;
				}
			}
			return res;
		}

		public int GetChannelDepth(int channel)
		{
			int res = 0;
			if (HasImage())
			{
				// Converted images report the single 8-bit depth for every channel, so the channel
				// argument is ignored.
				if (this.IsIndexed() || this.isGrayscale)
				{
					res = this.channelDepths[0];
				}
				else
				{
					res = this.image.ChannelDepths[channel];
				}
			}
			return res;
		}

		public int GetChannelCount()
		{
			int res = 0;
			if(this.HasImage())
			{
				if(this.IsIndexed() || this.isGrayscale)
				{
					res = this.channelDepths.Length;
				}
				else
				{
					res = this.image.ChannelCount;
				}
			}
			return res;
		}

		/**
		*gets number of bits pr pixel.
		*/
		public int GetTotalBits()
		{
			int res = 0;
			for(int i=0 ; i<this.channelDepths.Length ; i++)
			{
				// With the 8-bit depths from Initialize, one channel gives 8 and three give 24.
				res += this.channelDepths[0];
			}
			return res;
		}

		public bool IsSigned()
		{
			bool res = false;
			if(this.HasImage())
			{
				if( this.IsIndexed())
				{
					res = false;
				}
				else
				{
					res = this.image.Signed;
				}
			}
			return res;
		}

		public int GetBytesPerChannel()
		{
			int res = 0;
			if(this.HasImage())
			{
				if(this.IsIndexed() || this.isGrayscale)
				{
					// Rounds bits up to whole bytes, e.g. 8 gives 1 and 12 gives 2.
					res = ((this.channelDepths[0] + 7)/8);
				}
				else
				{
					res = ((this.image.BitsPerChannel + 7)/8);
				}
			}
			return res;
		}

		public int GetRowBytes()
		{
			int res = 0;
			if(this.HasImage())
			{
				if(this.IsIndexed() || this.isGrayscale)
				{
					// The stride comes from the converted layout, not the source image, so it
					// matches the rows built by GetRow.
					res = ArrayDIB.ComputeRowStride(this.image.Width,channelDepths.Length,this.channelDepths[0]);
				}
				else
				{
					res = this.image.GetRowStride();
				}
			}
			return res;
		}
		public int GetWidth()
		{
			int res = 0;
			if(this.HasImage())
			{
				res = this.image.Width;
			}
			return res;
		}

		public ImGearArrayRef GetRow(int row)
		{
			ImGearArrayRef result = new ImGearArrayRef((Array)null);
			if (this.HasImage())
			{
				if (this.IsIndexed() && !this.isGrayscale)
				{
					if ( this.rowCache[row] != null)
					{
						result = (ImGearArrayRef)rowCache[row];	//skip all conversion.
					}
					else
					{
						ArrayAccessor pacrow = ArrayAccessor.CreateAccessor( this.image.GetRaster(row));	// get row in original format.
						ImGearRGBQuad[] poket = this.image.Palette;
						byte[] newRow = new byte[this.GetRowBytes()];	// get a new byte array
						// The cache entry wraps newRow itself, so filling newRow below also fills
						// the cached row.
						this.rowCache[row] = new ImGearArrayRef((Array)newRow);	//byte -> obj ref.
						int chanels = this.image.ChannelCount;
						for (int i=0 ; i < this.image.Width ; i++)
						{
							// Reads the 8-bit index of pixel i, stepping by the source channel
							// count. For example, i=5 with index 9 writes palette[9] Red, Green,
							// Blue into bytes 15, 16 and 17.
							int pet = pacrow.Get8(i*chanels);
							newRow[3*i+2]=poket[ pet].Blue;
							newRow[3*i+1]=poket[ pet].Green;
							newRow[3*i]=poket[ pet].Red;
						}
						result = (ImGearArrayRef)this.rowCache[row];
					}
				}
				else if (this.isGrayscale == false)
				{
					result = this.image.GetRaster(row);
				}
				else
				{
					// Grayscale rows are rendered at GetTotalBits (8 or 24) and are cached, so
					// each row is rendered once.
					if (this.rowCache[row] == null)
					{
						int nr = this.GetRowBytes();
						byte[] arr = new byte[nr];
						this.RenderRow(row,arr,nr,this.GetTotalBits(),null);
						this.rowCache[row] = new ImGearArrayRef((Array)arr);
					}
					result = (ImGearArrayRef)this.rowCache[row];
				}
			}
			return result;
		}

		public void RenderRow(int row, byte[] buffer, int lengthRes, int likeWise, ImGearDisplayChannels interp)
		{
			// The third rectangle selects the source row across the full width; the other two are
			// a one-row rectangle at the origin.
			ImGearRectangle[] rectanArr = new ImGearRectangle[]{new ImGearRectangle( 0, 0, this.image.Width , 1),
																new ImGearRectangle(0,0, this.image.Width, 1),
																new ImGearRectangle(0,row, this.image.Width, 1)};
			// The first call fixes the image, the interpolation (none) and the resample mode for
			// every later row.
			if (this.resampleOperation == null)
			{
				ImGearInterpolationOptions opt = ImGearInterpolationOptions.GetDefault(ImGearInterpolations.NONE);
				this.resampleOperation = ImageExport.CreateExporter();
				this.resampleOperation.Update(this.image, rectanArr[2],rectanArr[1],rectanArr[0], opt, IGResampleModes.NONE,0,0);
			}
			else
			{
				this.resampleOperation.UpdateRects( rectanArr[2], rectanArr[1], rectanArr[0] );
			}
			BmpWriter jO = ImageExport.CreateWriter(resampleOperation, lut, null, this.rgbQuad, interp, this.colorProfile);
			// A writer that gives more than one byte per pixel, used for a depth of 8 or less,
			// writes into a buffer three times as long, and every third byte is kept. For example,
			// a 100-byte buffer uses 300 bytes and takes buffer[i] = fill2[3i].
			if(jO.BytesPerPixel > 1 && likeWise <= 8)
			{
				byte[] fill2 = new byte[ (buffer.Length*3) ];
				jO.CopyRow( fill2, 0);
				for(int i=0 ; i<buffer.Length ; i++)
				{
					buffer[i] = fill2[i*3];
				}
			}
			else
			{
				jO.CopyRow( buffer, 0);
			}
			if(likeWise==24)
			{
				// Swaps the first and third byte of each 3-byte pixel within lengthRes; the i+2
				// bound leaves a trailing partial pixel untouched.
				for(int i=0 ; i + 2 < lengthRes; i+=3)
				{
					byte hjelp = buffer[i];
					buffer[i] = buffer[i+2];
					buffer[i+2] = hjelp;
				}
			}
		}

		public int[] GetChannelDepths()
		{
			// Only images whose rows pass through unchanged report their own depths; converted
			// images report the 8-bit layout.
			if (this.HasImage() && this.IsIndexed() == false && this.isGrayscale == false)
			{
				return this.image.ChannelDepths;
			}
			return this.channelDepths;
		}

		public ImGearColorSpace GetColorSpace()
		{
			if (this.HasImage() && this.IsIndexed() == false && this.isGrayscale == false)
			{
				return this.image.ColorSpace;
			}
			return this.colorSpace;
		}
	}
}
