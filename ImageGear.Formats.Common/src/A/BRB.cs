/*
 * Encodes image rows into a stream block by block for the Group34 strip codec. The constructor
 * picks one encoder object by compression and reads the block height, tile width and bit-order
 * flags from the strip info. Each AB call then writes one strip or tile: it resets the shared
 * encoder, pushes exactly rowsPerBlock rows through S and closes the block with an R overload
 * chosen by compression. The encoder is built on the constructor's stream, while AB hands its own
 * output argument to each S call. AB returns the next start row, and BB does nothing.
 */
using System;

using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Formats.TIF;

namespace A
{
    internal class BRB : XQB.VQB
    {
        private XQB.NQB info;
        private ImGearDIB image;
        private OJ encoder;
        private int rowsPerBlock;
        private int tileWidth;
        private bool isTiled;
        private KF stream;
        public BRB(ImGearDIB image, XQB.NQB info, KF stream)
        {
            this.info = info;
            this.stream = stream;

            XQB.JQB compression = info.MI;
            bool rowsToCreate, invert, reversedFill, extendToByte;


            // Only compression B and C set rowsToCreate, and only they can set extendToByte; every
            // other compression gets false for both.
            switch (compression)
            {
                case XQB.JQB.B:
                case XQB.JQB.C:
                    {
                        rowsToCreate = true;
                        //  T4/T6 bits are packed by the high orded 
                        //  bits first. See TIFF 6.0 spec 13-18.
                        extendToByte = info.LI ? false : true;
                        break;
                    }
                default:
                    {
                        rowsToCreate = false;
                        extendToByte = false;
                        break;
                    }
            }

            // invert is true for every EI other than FQB.A; reversedFill is the negation of
            // info.UI.
            invert = info.EI == XQB.FQB.A ? false : true;
            reversedFill = !info.UI;

            switch (info.MI)
            {
            case XQB.JQB.A:
                this.encoder = CreateCcittEncoder(this.stream, invert, reversedFill, image.Width, PJ.A, rowsToCreate, extendToByte);
            break;
            case XQB.JQB.B:
                this.encoder = CreateCcittEncoder(this.stream, invert, reversedFill, image.Width, PJ.B, rowsToCreate, extendToByte);
            break;
            case XQB.JQB.C:
                this.encoder = CreateCcittEncoder(this.stream, invert, reversedFill, image.Width, PJ.C, rowsToCreate, extendToByte);
            break;
            case XQB.JQB.F:
            {
                // Tiled images give the MTB encoder the tile width II; strips give it the full
                // image width.
                int twidth = info.GI ? info.II : image.Width;
                this.encoder = CreateMtbEncoder(this.stream, invert, reversedFill, twidth);
                break;
            }
            case XQB.JQB.D:
            case XQB.JQB.E:
            {
                // ctNumber stays -1 when YF.JB is set; otherwise it becomes the length of ZG and
                // reaches OTB as its table count.
                int ctNumber = -1;

                if (!this.info.YF.JB)
                {
                    ctNumber = info.ZG.Length;
                }
                this.encoder = CreateOtbEncoder(this.stream, PJ.E, invert, reversedFill, image.Width, ctNumber);
                break;
            }
            }

            this.image = image;
            isTiled = info.GI;
            // Block height comes from JI for tiles and from AI for strips.
            if (isTiled)
            {
                rowsPerBlock = info.JI;
            }
            else
            {
                rowsPerBlock = info.AI;
            }
            // tile width
            tileWidth = info.II;
        }

        public override int AB(KF output, int startRow, int left, int width, int strip)
        {
            int bh = startRow;
            int count = Math.Min(this.rowsPerBlock, this.image.Height - startRow);

            // T4, T6 option - see TIFF 6.0 spec 13-22
            // If EOL is not found before T we can't just ignore it and continue
            // so we will read remained rows as single white line
            bool type1Handling = (!isTiled && this.image.Height - startRow >= this.rowsPerBlock) ? false : true;
            // One encoder object serves every AB call, so its state is reset before each block.
            this.encoder.Q();	// reset function
            // write code one after another
            for (int i = 0; i < this.rowsPerBlock; ++i)
            {
                ImGearArrayRef rowP;
                if (bh < this.image.Height)
                {
                    rowP = this.info.QI.L(this.image, bh, left, width, this.info.QI);
                }
                else
                {
                    rowP = this.info.QI.L(this.image, this.image.Height - 1, left, width, this.info.QI);
                }
                int[] row = (int[])rowP.Content;
                // A null row is replaced with the array TL.M returns for the image width.
                if (row == null) row = TL.M(this.image.Width);
                if (!isTiled)
                {
                    // The last argument is true only for the final row of the block.
                    this.encoder.S(output, row, this.image.Width, i == this.rowsPerBlock - 1);
                }
                else
                {
                    // A region narrower than the tile goes through TL.W with tileWidth before S is
                    // told the row spans tileWidth.
                    if (width < this.tileWidth)
                    {
                        TL.W(row, this.tileWidth);
                    }
                    this.encoder.S(output, row, this.tileWidth, i == this.rowsPerBlock - 1);
                }
                ++bh;
            }

            // Compression A always ends with R(false), B and C with R(type1Handling), and D, E and
            // F with the parameterless R.
            switch (this.info.MI)
            {
                case XQB.JQB.A:
                    this.encoder.R(false); break;
                case XQB.JQB.B:
                case XQB.JQB.C:
                    this.encoder.R(type1Handling); break;
                case XQB.JQB.D:
                case XQB.JQB.E:
                    this.encoder.R(); break;
                case XQB.JQB.F:
                    this.encoder.R(); break;
            }
            // returns new line number
            return startRow + count;
        }

        public override void BB()
        {
            // does not need
        }
        // creates function object for compression
        private OJ CreateMtbEncoder(KF stream, bool invert, bool reversedFill, int width)
        {
            return new MTB(stream, invert, reversedFill, width);
        }

        private OJ CreateNtbEncoder(KF stream, bool invert, bool reversedFill, int width)
        {
            return new NTB(stream, invert, reversedFill, width);
        }
        private OJ CreateOtbEncoder(KF stream, PJ mode, bool invert, bool reversedFill, int width, int tableCount)
        {
            return new OTB(stream, mode, invert, reversedFill, width, tableCount);
        }
        private OJ CreateCcittEncoder(KF stream, bool invert, bool reversedFill, int width, PJ mode,
            bool rowsToCreate, bool extendToByte)
        {
            return new PTB(stream, invert, reversedFill, width, mode, rowsToCreate, extendToByte);
        }
    }
}
