/*
 * Writes one tile of TIFF data through a byte buffer, row by row. The constructor creates a
 * TileWidth-wide buffer through TiffCodec.a, and SaveTile passes that buffer to TiffCodec.a for
 * each image row before the row encoder writes it.
 */
using ImageGear.Core;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
	internal partial class ByteTileEncoder : TiffCodec.TileCodec
	{
		public ByteTileEncoder(ImGearDIB dib, TiffCodec.TiffHeader header, RowEncoder encoder)
		{
		    this.a = dib;

		    re = header;
		    rg = encoder;

		    rh = header.RowsPerStrip;
		

	    ri = (re.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR);
	    rf = (byte[])TiffCodec.a(re.ConvInfo, this.a, re.TileWidth,
					      re.BitsPerSample[0],
					      re.SamplesPerPixel, ri);
		}

		public override int SaveTile(EndianStream stream, int startRow, int xStart,
					      int xCount, int plane)		
		{	
		    int nPixelN = rf.Length;

			int yRow = startRow;
			// Exactly RowsPerStrip rows are encoded per call. Rows below the image bottom skip the
			// TiffCodec.a call, so the buffer is encoded as the previous row left it.
			for (int yLocal = 0;yLocal < rh;++yLocal)
			{
				if (yRow < this.a.Height)
				    TiffCodec.a(re,this.a,rf,yRow,stream.ByteOrder,xStart,xCount);
			    rg.EncodeAndWriteRow(stream, rf, 0, nPixelN);
				yRow++;		// move to next row
 			}
		

		    // Returns startRow plus RowsPerStrip, e.g. 16 + 8 = 24, even when that passes the
		    // image height.
		    return yRow;

		}

		public override void Reset()		
		{		    
		    // nothing to do
		}
	}
}
