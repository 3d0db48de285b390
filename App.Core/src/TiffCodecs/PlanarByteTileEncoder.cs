/*
 * Writes one tile of byte-buffered TIFF data row by row, for planar or chunky layout. SaveTile
 * calls the matching TiffCodec.a overload for each image row, then encodes the buffer.
 */
using ImageGear.Core;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
	internal partial class PlanarByteTileEncoder : TiffCodec.TileCodec
	{
		public PlanarByteTileEncoder(ImGearDIB dib, TiffCodec.TiffHeader header, RowEncoder encoder)
		{
		    this.a = dib;

		    qz = header;
		    rb = encoder;

		    rc = header.RowsPerStrip;
		    rd = (qz.PlanarConfig== TiffCodec.TiffPlanarConfigurations.PLANAR);


		ra = (byte[])TiffCodec.a(qz.ConvInfo, this.a, qz.TileWidth,
					      qz.BitsPerSample[0],
					      qz.SamplesPerPixel, rd);
		}

		public override int SaveTile(EndianStream stream, int startRow, int xStart,
					      int xCount, int plane)		
		{	
		    int nPixelN = ra.Length;

			int yRow = startRow;
			for(int i=0;i<rc;++i)
			{
				if (yRow < this.a.Height)
				{
				    // Only the planar overload receives the plane argument; in chunky layout,
				    // plane is not used.
				    if(rd)
					TiffCodec.a(qz, this.a, ra, yRow, stream.ByteOrder,
						       xStart, xCount, plane);
				    else
		                    TiffCodec.a(qz,this.a,ra,yRow,stream.ByteOrder,
						       xStart,xCount);
				}
			    // With a null encoder nothing is written, but yRow still advances, so the return
			    // value is the same.
			    if(rb != null) 
	                        rb.EncodeAndWriteRow(stream, ra, 0, nPixelN);
				yRow++;		// move to next row
 			}
		

		    return yRow;

		}

		public override void Reset()		
		{		    
		    // nothing to do
		}
	}
}
