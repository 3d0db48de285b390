/*
 * Sizes a byte buffer to one packed row of TIFF pixel data and keeps the image, header and row
 * encoder it was built with.
 */
using ImageGear.Core;
using App.Core;
using Codecs;
using App.Metadata;

namespace TiffCodecs
{
	partial class ByteStripBuffer : TiffCodec.TileCodec
	{
		public ByteStripBuffer(ImGearDIB dib, TiffCodec.TiffHeader header, RowEncoder encoder)
		{
		    this.a = dib;

		    qv = header;
		    qy = encoder;

		    this.b = header.RowsPerStrip;

	    // Strips use the image width and tiles use TileWidth; e.g. 10 pixels × 3 samples × 1 bit =
	    // 30 bits, rounded up to 4 bytes.
	    if(!header.Tiled)
		qw = MathHelper.CeilDiv(dib.Width * header.SamplesPerPixel *
			     header.BitsPerSample[0],8);
	    else
                qw = MathHelper.CeilDiv(header.TileWidth * header.SamplesPerPixel *
			      header.BitsPerSample[0], 8);

			qx = new byte[qw];
		}

		public override void Reset()		
		{		    
		    // nothing to do
		}
	}
}
