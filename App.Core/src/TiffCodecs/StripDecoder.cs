using ImageGear.Core;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
	/// <summary>
	/// This is the decompress implementation for loading a TIFF image.
	/// </summary>
	partial class StripDecoder : TiffCodec.StripCodec
	{		
		/// <summary>
		/// This is the constructor of the StripDecoder class. 
		/// </summary>
		/// <param name="dib">
		/// The image to decompress.
		/// </param>
		/// <param name="header">
		/// This is the header for the image.
		/// </param>
		/// <param name="decoder">
		/// This is the decoder to be used for decompression.
		/// </param>
		public StripDecoder(ImGearDIB dib, TiffCodec.TiffHeader header, RowDecoder decoder)
		{
		    // Only the header's first BitsPerSample entry sizes the row buffer, so every sample is
		    // assumed to share that bit depth.
		    this.a = dib;
		    qq = header;
		    qs = decoder;
		    qt = header.RowsPerStrip;
		    qu = (qq.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR);
		    // have to be decompressing into an intermediate format
		    qr = (short[])TiffCodec.CreateStripBuffer(this.a, qq.TileWidth, qq.BitsPerSample[0],
			    qq.SamplesPerPixel, qu);
		}
		
		/// <summary>
		/// This method loads a strip of data from the stream.
		/// </summary>
		/// <param name="stream">
		/// The stream to read from.
		/// </param>
		/// <param name="startRow">
		/// The starting row for the strip.
		/// </param>
		///<param name="plane">
		///The plane that we're currently loading.
		///</param>
		///<returns>
		///The index of the row that we finished loading at.
		///</returns>
		public override int LoadStrip(EndianStream stream, int startRow, int plane)
		{	
		    // Every call decodes a full buffer length per row, so the buffer must hold exactly one
		    // decoded row.
		    int count=qr.Length;

		    // Recomputed from the header rather than using the flag stored in the constructor;
		    // both come from the same PlanarConfig value.
		    bool confPlanar = (qq.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR);

			int row = startRow;
			
			// Stops at whichever comes first, RowsPerStrip rows or the image bottom, so a short
			// final strip reads only the rows that exist.
			for (int i = 0; i < qt && row < this.a.Height; i++, row++)
			{
	                    qs.ReadAndDecodeRow(stream, qr, 0, count);

				// if the data is planar then given the fact that we 
				// alread have data on the dib, we can set the 
				// pixels directly on the dib. 
				if (confPlanar)
			            TiffCodec.CopyDecodedShortsWithOffset(qq, this.a, qr, 0, count, row, 
					    stream.ByteOrder, plane);
				else	// set the pixel on the dib
        	                    TiffCodec.CopyDecodedShorts(qq, this.a, qr, 0, count, 
					    row, stream.ByteOrder);	    
			}

	                // The next strip should start at this row; it equals startRow plus the number
	                // of rows actually read.
	                return row;
		}

	    }
}
