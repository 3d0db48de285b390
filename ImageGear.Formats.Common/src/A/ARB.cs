/*
 * Decodes an image one strip at a time for the Group34 strip codec. The constructor reads the
 * compression, rows per strip and two flags from the strip info and builds one RWB decoder. W then
 * sends each strip to that decoder's L, P or M method, chosen by compression. It returns the row
 * where the next strip starts, which callers pass back as the next startRow.
 */
using System;

using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

namespace A
{
    internal class ARB : XQB.SQB
    {
        private ImGearDIB image;
        private XQB.JQB compression;
        private KS decoder;
        private int rowsPerStrip;
        /// <summary>
        /// Both output flags stay false in this class, so every L call passes false for them.
        /// </summary>
        private bool invertOutput;
        private bool reverseOutput;

        public ARB(ImGearDIB image, XQB.NQB info)
        {
            this.image = image;
            this.compression = info.MI;
            rowsPerStrip = info.AI;
            invertOutput = false;
            reverseOutput = false;
            // True for any EI other than FQB.A, not only FQB.B.
            bool fillOrderFlag = info.EI == XQB.FQB.A ? false : true;
            // Any nonzero ZH sets the flag.
            bool photometricFlag = info.ZH == 0 ? false : true;

            decoder = CreateDecoder(fillOrderFlag, photometricFlag);
        }

        public override int W(KF stream, int startRow, int strip)
        {
            // the rest of image might be less then full strip
            int count = Math.Min(rowsPerStrip, this.image.Height - startRow);
            // Example: Height 100, 16 rows per strip and startRow 96 give count 4 and a return of
            // 100. Compression values outside these cases decode nothing, yet the row still
            // advances by count.
            switch (this.compression)
            {
                case XQB.JQB.A:
                    {
                        this.decoder.L(stream, 0, this.image, count, startRow,
                            true, invertOutput, reverseOutput);
                        break;
                    }
                case XQB.JQB.B:
                case XQB.JQB.C:
                    {
                        this.decoder.L(stream, 0, this.image, count, startRow,
                            false, invertOutput, reverseOutput);
                        break;
                    }
                case XQB.JQB.D:
                case XQB.JQB.E:
                    {
                        this.decoder.P(stream, 0, this.image, count, startRow);
                        break;
                    }
                case XQB.JQB.F:
                    {
                        this.decoder.M(stream, 0, this.image, count, startRow);
                        break;
                    }
            }
            return startRow + count;
        }

        // creates function object for decompression
        private KS CreateDecoder(bool fillOrderFlag, bool photometricFlag)
        {
            return new RWB(fillOrderFlag, photometricFlag);
        }
    }
}
