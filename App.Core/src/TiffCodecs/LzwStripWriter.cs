/*
 * LZW-encodes TIFF strips. SaveTile sets lk from the output stream, runs lm with the start row and
 * column range, encodes lj into a temporary memory stream and copies the encoded bytes to the
 * output. FillStrip and FillStripWithPredictor fill lj from li row by row, and the second one
 * applies horizontal differencing to li before each copy. All of them share li, lj and lk.
 */
using System;
using App.Metadata;
using System.IO;
using ImageGear.Core;
using App.Core;

namespace TiffCodecs
{
    internal partial class LzwStripWriter : TiffCodec.TileCodec
    {
        #region Constructor methods
        public LzwStripWriter()
        {
        }
        #endregion

        #region Methods
        /// <summary>
        /// Each sample from the second pixel on becomes its difference from the same sample one
        /// pixel to the left; the loop runs backwards so every subtraction still sees an
        /// undifferenced neighbour. With chC 3 and chN 9, j is 8 and then 5, giving li[8..6] -=
        /// li[5..3] and li[5..3] -= li[2..0], and the loop stops at j 2 because 2 &lt; 5.
        /// </summary>
        private void ApplyHorizontalDifferencing()
        {
            int j;
            byte[] temp = li;
            int chD = le.BitsPerSample[0];
            int chC = le.SamplesPerPixel;
            int chN = li.Length;
            short[] temp16;
            switch (chD)
            {
                case 8:
                    for (j = (chN - 1); j >= ((chC * 2) - 1); j -= chC)
                        for (int x = 0; x < chC; x++)
                        {
                            // temp is li itself, so the row changes in place, and a byte
                            // subtraction wraps modulo 256.
                            temp[j - x] -= temp[(j - x) - chC];
                        }
                    break;
                case 16:
                    temp16 = ArrayResizer.a(temp.Length / 2, temp, 0, ByteConverter.NativeEndian != lk ? lk : ByteConverter.NativeEndian);
                    for (j = chN / 2 - 1; j >= (chC * 2 - 1); j -= chC)
                        for (int x = 0; x < chC; x++)
                        {
                            temp16[j - x] -= temp16[(j - x) - chC];
                        }
                    temp = ArrayResizer.a(temp16.Length * 2, temp16, 0, lk);
                    // The 16-bit result is a separate array, so it must be copied back into li,
                    // clipped to li.Length.
                    System.Array.Copy(temp, 0, li, 0, Math.Min(temp.Length, li.Length));
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Fills lg rows starting at row k and returns k + lg; rows at or past ld.Height are
        /// skipped but still counted, so their slots in lj keep their earlier contents.
        /// </summary>
        private int FillStrip(int k, int xStart, int xCount, int plane)
        {
            int i = k;
            for (int row = 0; row < lg; row++)
            {
                if (i < ld.Height)
                {
                    if (lh)
                        TiffCodec.a(le, ld, li, i, lk, xStart, xCount, plane);
                    else
                        TiffCodec.a(le, ld, li, i, lk, xStart, xCount);
                    System.Array.Copy(li, 0, lj, (row * li.Length), li.Length);
                }
                ++i;
            }
            return i;
        }

        private int FillStripWithPredictor(int k, int xStart, int xCount, int plane)
        {
            int i = k;
            for (int row = 0; row < lg; row++)
            {
                if (i < ld.Height)
                {
                    if (lh)
                        TiffCodec.a(le, ld, li, i, lk, xStart, xCount, plane);
                    else
                        TiffCodec.a(le, ld, li, i, lk, xStart, xCount);
                    switch (le.Predictor)
                    {
                        case TiffCodec.TiffPredictorType.HORIZ_DIFF:
                            ApplyHorizontalDifferencing();
                            break;
                        default:
                            break;
                    }
                    System.Array.Copy(li, 0, lj, (row * li.Length), li.Length);
                }
                ++i;
            }
            return i;
        }

        public override int SaveTile(EndianStream stream, int startRow, int xStart, int xCount, int plane)
        {
            int i = 0;
            lk = stream.ByteOrder;

            lf = new LzwEncoder(8, false);
            ll = EndianStream.CreateTempStream();
            i = lm.Invoke(startRow, xStart, xCount, plane);

            lf.Encode(lj, ll);

            MemoryStream memStream = (MemoryStream)ll.BaseIO;
            // GetBuffer returns the whole backing array, which can be longer than the data
            // written, so only ll.Length bytes go to the output.
            byte[] newStream = memStream.GetBuffer();

            stream.Write(newStream, 0, (int)ll.Length);

            return i;
        }

        public override void Reset()
        {

        }
        #endregion  //  Function Save Methods

    }
}
