/*
 * Writes one tile of TIFF data held in a short array, row by row. SaveTile passes the buffer, cast
 * to Array, to the planar or chunky TiffCodec.a overload for each image row and then encodes it.
 */
using System;
using ImageGear.Core;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
	internal partial class ShortTileEncoder : TiffCodec.TileCodec
	{
		public ShortTileEncoder(ImGearDIB dib, TiffCodec.TiffHeader header, RowEncoder encoder)
		{
		    this.a = dib;

		    rj = header;
		    rl = encoder;

		    rm = header.RowsPerStrip;
		

	    rn = (rj.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR);

		
		rk = (short[])TiffCodec.a(rj.ConvInfo, this.a, rj.TileWidth,
					      rj.BitsPerSample[0],
					      rj.SamplesPerPixel, rn);
		}

		public override int SaveTile(EndianStream stream, int startRow, int xStart,
					      int xCount, int plane)		
		{	
		    int nPixelN = rk.Length;

			int yRow = startRow;
			// write out the tile using the number of rows in each tile
			for (int i = 0;i < rm;++i)
			{
				// Rows past the image height are still encoded, reusing the previous buffer
				// contents, so every call emits RowsPerStrip rows.
				if (yRow < this.a.Height)
				    if(rn)
					TiffCodec.a(rj,this.a,(Array)rk,yRow,stream.ByteOrder,xStart,
								       xCount, plane);
				    	else
		                    		TiffCodec.a(rj,this.a,(Array)rk,yRow,stream.ByteOrder,
						xStart, xCount);
				
			    rl.EncodeAndWriteRow(stream, rk, 0, nPixelN);
				yRow++;		// move to next row
 			}
		

		    // Returns startRow plus the rows written, e.g. startRow 0 with 16 rows per strip
		    // returns 16.
		    return yRow;

		}

		public override void Reset()		
		{		    
		    // nothing to do
		}
	}
}
