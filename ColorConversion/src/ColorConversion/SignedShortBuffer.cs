/*
 * Four PixelAccessor5 implementations give the edge-map loop integer reads from row buffers and
 * integer writes to the output: signed 16-bit, signed 32-bit, unsigned 16-bit held in short
 * arrays, and 32-bit. Each constructor binds output to the ConvolutionSource's SourceData once.
 * InitTypeBuffer rebuilds the rows array from RowBuffers and must run before GetValue, since rows
 * starts out null. GetValue takes a buffer index and a sample offset, while SetValue takes an
 * absolute offset into output.
 */
using ImageGear.Core;
using ImageGear.Processing;
namespace ColorConversion
{
    internal class SignedShortBuffer:PixelAccessor5
    {
        public SignedShortBuffer(ConvolutionSource Opt,ImGearEdgeMapMethods Method):base(Opt,Method)
        {
            output=(short[])(object)options.SourceData;
        }

        public override void InitTypeBuffer()
        {
            // A fresh array is built on each call, so rows holds whatever RowBuffers contains
            // after the latest AdvanceRow.
            this.rows = new short[options.RowBuffers.Length][];
            for (int i = 0; i < this.rows.Length; i++)
            {
                this.rows[i] = (short[])(object)options.RowBuffers[i];
            }
        }

        public override int GetValue(int y,int x)
        {
            // y picks the row buffer (0 to 2) and x is the interleaved sample index within it.
            return this.rows[y][x];
        }

        public override void SetValue(int offset,int Value)
        {
            // The narrowing cast wraps out-of-range magnitudes, so 40000 is stored as -25536.
            output[offset]=(short)Value;
        }

        private short[][] rows=null;

        private short[] output;
    }
    internal class SignedIntBuffer:PixelAccessor5
    {
        public SignedIntBuffer(ConvolutionSource Opt,ImGearEdgeMapMethods Method):base(Opt,Method)
        {
            output=(int[])(object)options.SourceData;
        }

        public override void InitTypeBuffer()
        {
            this.rows = new int[options.RowBuffers.Length][];
            for (int i = 0; i < this.rows.Length; i++)
            {
                this.rows[i] = (int[])(object)options.RowBuffers[i];
            }
        }

        public override int GetValue(int y,int x)
        {
            return this.rows[y][x];
        }

        public override void SetValue(int offset,int Value)
        {
            // No narrowing is needed here because output already holds int.
            output[offset]=(int)Value;
        }

        private int[][] rows=null;

        private int[] output;
    }
    /// <summary>
    /// Unsigned 16-bit samples are kept in short arrays and are converted through ushort on each
    /// read and write.
    /// </summary>
    internal class UnsignedShortBuffer:PixelAccessor5
    {
        public UnsignedShortBuffer(ConvolutionSource Opt,ImGearEdgeMapMethods Method):base(Opt,Method)
        {
            output=(short[])(object)options.SourceData;
        }

        public override void InitTypeBuffer()
        {
            this.rows = new short[options.RowBuffers.Length][];
            for (int i = 0; i < this.rows.Length; i++)
            {
                this.rows[i] = (short[])(object)options.RowBuffers[i];
            }
        }

        public override int GetValue(int y,int x)
        {
            // Going through ushort makes the bit pattern of -1 read as 65535 instead of a negative
            // value.
            return(ushort)this.rows[y][x];
        }

        public override void SetValue(int offset,int Value)
        {
            // Casting to ushort first keeps 0 to 65535 exact, with 65535 stored as the bit pattern
            // of -1. Larger values wrap, so 70000 is stored as 4464.
            output[offset]=(short)(ushort)Value;
        }

        private short[][] rows=null;

        private short[] output;
    }
    /// <summary>
    /// Its members match SignedIntBuffer's, reading and writing int samples with no conversion.
    /// </summary>
    internal class IntBuffer:PixelAccessor5
    {
        public IntBuffer(ConvolutionSource Opt,ImGearEdgeMapMethods Method):base(Opt,Method)
        {
            output=(int[])(object)options.SourceData;
        }

        public override void InitTypeBuffer()
        {
            this.rows = new int[options.RowBuffers.Length][];
            for (int i = 0; i < this.rows.Length; i++)
            {
                this.rows[i] = (int[])(object)options.RowBuffers[i];
            }
        }

        public override int GetValue(int y,int x)
        {
            return this.rows[y][x];
        }

        public override void SetValue(int offset,int Value)
        {
            output[offset]=Value;
        }

        private int[][] rows=null;

        private int[] output;
    }
}
