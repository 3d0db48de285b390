/*
 * Merges two run-length encoded two-colour rasters into a new RunLengthDib by applying a logical
 * mode inside two clipped rectangles. For each row, Merge walks both sources with RasterCarriage,
 * cutting at every boundary from either side, and writes the combined colours through RasterFiller
 * into one reused buffer. Columns of the first raster left and right of the rectangle are copied
 * unchanged. MergeOperation maps the mode to the colour rule.
 */
using System;

using App.Metadata;
using ImageGear.Core;
using ImageGear.Processing;


namespace ColorConversion
{
    internal sealed class RasterMerger
    {
        private RasterMerger()
        {
            // do nothing
        }

        public static ImGearDIB Merge( RunLengthDib first, ImGearRectangle firstRect, RunLengthDib second, ImGearRectangle secondRect, ImGearMergeModes mode )
        {
            RectangleHelper.IntersectOrCopy( first, ref firstRect );
            RectangleHelper.IntersectOrCopy( second, ref secondRect );

            // Bounds are inclusive, so the common width is applied as Left - 1 + width: Left 3
            // with widths 10 and 6 gives Right 8, columns 3 through 8. Only firstRect is shrunk,
            // so secondRect is never narrower.
            firstRect.Right = firstRect.Left - 1 + Math.Min( firstRect.Width, secondRect.Width );
            firstRect.Bottom = firstRect.Top - 1 + Math.Min( firstRect.Height, secondRect.Height );

            // A mode with no registered operation comes back null and is rejected here.
            MergeOperation operation = MergeOperation.ForMode( mode );
            if ( operation == null )
                ImGearException.ThrowError( ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Merge can't be applied with specified mode.", (int)mode );

            RunLengthDib dib = new RunLengthDib( first.Width, first.Height, first.ColorSpace, true );
            ImGearDIB.CopyAttributes( dib, first );

            // fillerBuffer is rewritten for every row and cloned once the row is done; the
            // empty-row buffers stand in for rows that PixelStorage reports as empty, so the
            // carriages always have boundaries to walk.
            int[] fillerBuffer  = PixelStorage.AllocateRow    ( first.Width );
            int[] sourceBuffer1 = PixelStorage.CreateEmptyRow( first.Width );
            int[] sourceBuffer2 = PixelStorage.CreateEmptyRow( second.Width );

            RectangleHelper.CopyRowsOutside( dib, first, firstRect );

            for ( int r = firstRect.Top, s = secondRect.Top ; r <= firstRect.Bottom ; r++, s++ )
            {
                int[] ints1 = first.RowRuns[r];
                int[] ints2 = second.RowRuns[s];

                if ( PixelStorage.IsEmptyRow( ints1 ) )
                    ints1 = sourceBuffer1;

                if ( PixelStorage.IsEmptyRow( ints2 ) )
                    ints2 = sourceBuffer2;

                RasterCarriage carriage1 = new RasterCarriage( ints1, firstRect.Left, firstRect.Right );
                RasterCarriage carriage2 = new RasterCarriage( ints2, secondRect.Left, secondRect.Right );

                // The filler first copies the first row's boundaries left of the rectangle, so
                // those columns keep their original runs.
                RasterFiller filler = new RasterFiller( fillerBuffer, ints1, firstRect.Left );

                // Each step consumes the shorter of the two current runs, so the combined colour
                // is constant over length pixels.
                while ( carriage1.HasMoreRuns() )
                {
                    int length = Math.Min( carriage1.BoundedRunLength, carriage2.BoundedRunLength );

                    int color = operation.Apply( carriage1.RunColor, carriage2.RunColor );

                    carriage1.AdvanceRun( length );
                    carriage2.AdvanceRun( length );

                    filler.FillRun( length, color );
                }

                // Widening the bound to the full row lets CopyFrom copy the first row's runs right
                // of the rectangle unchanged.
                carriage1.Bound = first.Width;
                filler.CopyFrom( carriage1 );
                filler.Finish( first.Width );

                dib.RowRuns[r] = PixelStorage.CloneRow( fillerBuffer );
            }

            return dib;
        }

        /// <summary>
        /// Read cursor over one run-length row with an inclusive right bound; m_RunStart is the
        /// current column and m_RunLimit the boundary where the current run ends.
        /// </summary>
        private struct RasterCarriage
        {
            private int[] m_Raster;
            private int m_Bound;
            private int m_RunIndex;
            private int m_RunStart;
            private int m_RunLimit;
            private int m_RunColor;

            public RasterCarriage( int[] raster, int leftBound, int rightBound )
            {
                m_Raster = raster;
                m_Bound = rightBound;
                m_RunIndex = 1;
                // Finds the first boundary beyond leftBound, which is the run containing that
                // column. With boundaries 4 and 9 and leftBound 2, index 1 is chosen: start 2,
                // limit 4.
                while ( leftBound >= m_Raster[m_RunIndex] )
                    m_RunIndex++;
                m_RunColor = RunLengthDib.ParityOf( m_RunIndex );
                m_RunStart = leftBound;
                m_RunLimit = m_Raster[m_RunIndex];
            }

            public int RunColor
            {
                get { return m_RunColor; }
            }

            public int RunLength
            {
                get { return m_RunLimit - m_RunStart; }
            }

            /// <summary>
            /// Run length clipped to the bound, or 0 past it. Continuing with right bound 6: first
            /// 2, then after advancing into the run ending at 9, min(9, 7) - 4 = 3.
            /// </summary>
            public int BoundedRunLength
            {
                get
                {
                    if ( m_RunStart > m_Bound )
                        return 0;
                    return Math.Min( m_RunLimit, m_Bound + 1 ) - m_RunStart;
                }
            }

            public int Bound
            {
                get { return m_Bound; }
                set { m_Bound = value; }
            }

            public bool HasMoreRuns()
            {
                return m_RunStart <= m_Bound;
            }

            /// <summary>
            /// Steps to the next boundary only when the run is used up and another entry exists; at
            /// the last entry the cursor stops advancing.
            /// </summary>
            public void AdvanceRun( int length )
            {
                if ( m_RunLimit <= ( m_RunStart += length ) && m_RunIndex + 1 < m_Raster.Length )
                {
                    m_RunLimit = m_Raster[m_RunIndex = m_RunIndex + 1];
                    m_RunColor = RunLengthDib.ParityOf( m_RunIndex );
                }
            }
        }

        /// <summary>
        /// Write cursor that builds a run-length row: m_Raster[m_RunIndex] holds the end of the
        /// open run, whose colour is m_RunColor.
        /// </summary>
        private struct RasterFiller
        {
            private int[] m_Raster;
            private int m_RunIndex;
            private int m_RunColor;

            public RasterFiller( int[] rasterToFill, int[] sourceRaster, int initialPos )
            {
                m_Raster = rasterToFill;
                m_RunIndex = 1;
                // Copies source boundaries strictly left of initialPos, then opens a run ending at
                // initialPos. With boundaries 4 and 9 and initialPos 6, slot 1 gets 4 and slot 2
                // gets 6.
                while ( initialPos > sourceRaster[m_RunIndex] )
                    m_Raster[m_RunIndex] = sourceRaster[m_RunIndex++];
                m_RunColor = RunLengthDib.ParityOf( m_RunIndex );
                m_Raster[m_RunIndex] = initialPos;
            }

            /// <summary>
            /// The same colour extends the open run; a new colour appends a boundary. From end 6,
            /// FillRun(3, same) makes 9, then FillRun(2, other) writes 11 to the next slot.
            /// Non-positive lengths are ignored.
            /// </summary>
            public void FillRun( int length, int color )
            {
                if ( 0 < length )
                    if ( color == m_RunColor )
                    {
                        m_Raster[m_RunIndex] += length;
                    }
                    else
                    {
                        m_Raster[m_RunIndex + 1] = m_Raster[m_RunIndex] + length;
                        m_RunColor = RunLengthDib.ParityOf( ++m_RunIndex );
                    }
            }

            /// <summary>
            /// The carriage is a struct passed by value, so the caller's copy does not move. The
            /// zero-length break ends the loop once AdvanceRun can no longer step past the last
            /// entry.
            /// </summary>
            public void CopyFrom( RasterCarriage carriage )
            {
                while ( carriage.HasMoreRuns() )
                {
                    int length = carriage.RunLength;
                    FillRun( length, carriage.RunColor );
                    carriage.AdvanceRun( length );
                    if ( length == 0 )
                        break;
                }
            }

            /// <summary>
            /// Closes the open run at width, appends terminating width entries, and stores in slot
            /// 0 the number of slots used, slot 0 included.
            /// </summary>
            public void Finish( int width )
            {
                if ( m_Raster[m_RunIndex] != width )
                    m_Raster[m_RunIndex++] = width;

                m_Raster[m_RunIndex++] = width;
                m_Raster[m_RunIndex++] = width;
                m_Raster[0] = m_RunIndex;
                m_Raster = null;
            }
        }

        private abstract class MergeOperation
        {
            /// <summary>
            /// Indexed by the mode's integer value and sized by the enum's value count; modes not
            /// assigned in the static constructor stay null.
            /// </summary>
            private static MergeOperation[] s_Operations = new MergeOperation[Enum.GetValues( typeof( ImGearMergeModes ) ).Length];

            public abstract int Apply( int first,
                                        int second );

            public static MergeOperation ForMode( ImGearMergeModes mode )
            {
                return s_Operations[(int)mode];
            }

            static MergeOperation()
            {
                s_Operations[(int)ImGearMergeModes.Copy  ] = new KeepSecondMerge();
                s_Operations[(int)ImGearMergeModes.XOR   ] = new XorMerge();
                // Over, Or and Add share one OrMerge instance; And and AndR share one AndMerge.
                s_Operations[(int)ImGearMergeModes.Over  ] = s_Operations[(int)ImGearMergeModes.Or] = s_Operations[(int)ImGearMergeModes.Add] = new OrMerge();
                s_Operations[(int)ImGearMergeModes.And   ] = s_Operations[(int)ImGearMergeModes.AndR] = new AndMerge();
                s_Operations[(int)ImGearMergeModes.AndNot] = new AndNotMerge();
                s_Operations[(int)ImGearMergeModes.OrNot ] = new OrNotMerge();
            }
        }

        private class KeepFirstMerge : MergeOperation
        {
            public override int Apply( int first,
                                        int second )
            {
                return first;
            }
        }

        private class KeepSecondMerge : MergeOperation
        {
            public override int Apply( int first,
                                        int second )
            {
                return second;
            }
        }

        private class OrMerge : MergeOperation
        {
            public override int Apply( int first,
                                        int second )
            {
                // Any set bit in either input colour gives foreground.
                return ( first | second ) > 0 ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
            }
        }

        private class AndMerge : MergeOperation
        {
            public override int Apply( int first,
                                        int second )
            {
                return ( first & second ) > 0 ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
            }
        }

        private class AndNotMerge : MergeOperation
        {
            public override int Apply( int first,
                                        int second )
            {
                // Foreground only where the first colour has bits that the second lacks.
                return ( first & ~second ) > 0 ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
            }
        }

        private class OrNotMerge : MergeOperation
        {
            public static MergeOperation Instance = new OrNotMerge();

            public override int Apply( int first,
                                        int second )
            {
                // Foreground when the first input is set or the second input is not set.
                return ( first > 0 || second <= 0 ) ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
            }
        }

        private class XorMerge : MergeOperation
        {
            public static MergeOperation Instance = new XorMerge();

            public override int Apply( int first,
                                        int second )
            {
                return ( first ^ second ) > 0 ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
            }
        }

    }
}
