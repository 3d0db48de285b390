/*
 * Codes each row on its own as alternating runs, using Placeholder.f then Placeholder.g, and ends
 * the row with a marker chosen by encodingType. StartEncoding may write an opening pattern.
 * EncodeAndWriteRow keeps no reference line between rows. FinishEncoding(bool) optionally writes
 * six closing patterns and flushes the last partial byte. skipLastEol only matters for Group2.
 */
using App.Metadata;
namespace App.Core
{
    internal class Group3OneDEncoder : BilevelEncoderBase
    {
        #region Constructor
        public Group3OneDEncoder(EndianStream stream, bool bitsReversed, bool invertPixels, int RasterLength,
            ImageGear.Formats.IGGroup31dTypes type, bool writeFirstEOL, bool skipLastEOL)
            : base(stream, bitsReversed, invertPixels, RasterLength)
        {
            this.encodingType = type;
            this.writeFirstEol = writeFirstEOL;
            this.skipLastEol = skipLastEOL;
        }
        #endregion

        #region Methods
        public override void StartEncoding()
        {
            this.ResetBuffer();

            // TIFFGroup32D always opens with eleven zeros and a one. Other types except Group41D
            // write fifteen zeros and a one, but only when writeFirstEol is set.
            if (this.encodingType == ImageGear.Formats.IGGroup31dTypes.TIFFGroup32D)
                this.WriteBits(1, 12);
            else if (this.encodingType != ImageGear.Formats.IGGroup31dTypes.Group41D &&
                this.writeFirstEol == true)
                this.WriteBits(1, 16);
        }

        public override void FinishEncoding() { }

        /// <summary>
        /// With writeRTC, Group3_1D and TIFFGroup32D write six 12-bit patterns and Group2 writes
        /// six 32-bit ones (31 zeros, then a one). Other types write nothing extra.
        /// </summary>
        public override void FinishEncoding(bool writeRTC)
        {
            if (writeRTC)
            {
                switch (this.encodingType)
                {
                    case ImageGear.Formats.IGGroup31dTypes.Group3_1D:
                    case ImageGear.Formats.IGGroup31dTypes.TIFFGroup32D:
                        for (int i = 0; i < 6; i++)
                        {
                            this.WriteBits(1, 12);
                        }
                        break;
                    case ImageGear.Formats.IGGroup31dTypes.Group2:
                        for (int i = 0; i < 6; i++)
                        {
                            this.WriteBits(1, 32);
                        }
                        break;
                }

            }
            this.FlushPartialByte();

        }

        public override void EncodeAndWriteRow(EndianStream stream, int[] RunEndsRaster, int length, bool isLastRowInStrip)
        {
            if (this.invertPixels)
            {
                CcittDecoder.AdjustLeadingZero(RunEndsRaster, this.invertBuffer);
                RunEndsRaster = this.invertBuffer;
            }

            // isLastRow is true only when skipLastEol is set and the row ends its strip.
            this.EncodeRow1D(RunEndsRaster, length, this.encodingType,
                this.skipLastEol ? isLastRowInStrip : false);
        }


        #endregion

        #region Attributes

        private ImageGear.Formats.IGGroup31dTypes encodingType;
        private bool writeFirstEol;
        private bool skipLastEol;

        #endregion

        #region Methods

        /// <summary>
        /// With width 100, runEnds 30, 50, 100 give runs 30 (f), 20 (g) and 50 (f). The loop stops
        /// at the entry equal to width.
        /// </summary>
        private void EncodeRow1D(int[] runEnds, int width, ImageGear.Formats.IGGroup31dTypes type, bool isLastRow)
        {
            int index = 1;
			int position = 0;
			int run;

			while (true)
			{
				run = runEnds[index] - position;
				this.WriteRunLength(run, Placeholder.f);

				if (runEnds[index] == width)
					break;

				position = runEnds[index++];
				run = runEnds[index] - position;
				this.WriteRunLength(run, Placeholder.g);

				if (runEnds[index] == width)
					break;

				position = runEnds[index++];

			}

            switch (type)
			{
				case ImageGear.Formats.IGGroup31dTypes.TIFFGroup32D :
					this.WriteBits(1, 12);
                    break;
                case ImageGear.Formats.IGGroup31dTypes.Group3_1D:
                    this.WriteBits(1, 12);
                    break;
				case ImageGear.Formats.IGGroup31dTypes.Group41D :
					// Group41D has no marker; the row is only padded to a whole byte.
					this.AlignOutput();
					break;
				case ImageGear.Formats.IGGroup31dTypes.Group2:
					{
						if (isLastRow == false)
						{
							// bitsLeft + 16 bits make the pattern end on a byte boundary. With
							// bitsLeft 3, zeros finish the current byte, then a zero byte and 0x01
							// follow, leaving the buffer empty.
							this.WriteBits(1, (byte)(this.bitsLeft + 16));
						}
					}
					break;
			}
        }
        #endregion
    }
}
