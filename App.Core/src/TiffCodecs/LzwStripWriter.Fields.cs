using App.Core;
using App.Metadata;
using Codecs;
using ImageGear.Core;

namespace TiffCodecs
{
	internal partial class LzwStripWriter
	{
		private delegate int StripFiller(int k, int xStart, int xCount, int plane);

		private ImGearDIB ld;
		private TiffCodec.TiffHeader le;
		private LzwEncoder lf;
		// Rows in a strip (or tile).
		private int lg;
		private bool lh;
		// One row as the file holds it, and the strip the rows are packed into.
		private byte[] li;
		private byte[] lj;
		private IGByteOrder lk;
		private EndianStream ll;
		private StripFiller lm;

		public LzwStripWriter(ImGearDIB dib, TiffCodec.TiffHeader header, ConversionResult convInfo)
		{
			ld = dib;
			le = header;
			lh = header.PlanarConfig == TiffCodec.TiffPlanarConfigurations.PLANAR;
			lg = header.Tiled ? header.TileHeight : header.RowsPerStrip;
			int width = header.Tiled ? header.TileWidth : dib.Width;
			int samples = lh ? 1 : header.SamplesPerPixel;
			li = new byte[(width * samples * header.BitsPerSample[0] + 7) / 8];
			lj = new byte[li.Length * lg];
			if (header.Predictor == TiffCodec.TiffPredictorType.HORIZ_DIFF)
				lm = FillStripWithPredictor;
			else
				lm = FillStrip;
		}
	}
}
