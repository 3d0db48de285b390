/*
 * Provides contrast helpers: one checks whether an image's levels are grayscale, and the others
 * rebuild the run-boundary rows of a RunLengthDib. Rebuilt rows hold their slot count at index 0,
 * then ascending boundaries from index 1, closed by the width written three times, and each is
 * compacted from a scratch buffer.
 */
using ImageGear.Core;
using ImageGear.Processing;
using App.Metadata;

namespace ColorConversion
{
	internal sealed class PaletteContrastHelper
	{
		private PaletteContrastHelper()
		{
		}

		#region Private Static Methods
		/// <summary>
		/// True for a grayscale color space, or for an indexed one whose palette is ascending gray;
		/// the color space is masked with ColorMask before comparing.
		/// </summary>
		public static bool HasGrayscaleLevels( ImGearDIB src )
		{
           ImGearColorSpaceIDs colorSpaceValue = src.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
            if ( ImGearColorSpaceIDs.Grayscale == colorSpaceValue )
				return true;
			if ( null == src.Palette )
				return false;
           
            return ( ImGearColorSpaceIDs.Indexed == colorSpaceValue ) && PaletteHelper.IsGrayscaleAscending( src.Palette );
		}

		public static ImGearDIB ApplyContrastMode( RunLengthDib src, ImGearContrastModes ContrastMode, ImGearRectangle rect )
		{
			// AUTO becomes PALETTE only when a palette exists and the rectangle covers the whole
			// image.
			if ( ( ImGearContrastModes.AUTO == ContrastMode ) &&
				( null != src.Palette ) &&
				( 0 >= rect.Left ) &&
				( 0 >= rect.Top ) &&
				( src.Width <= rect.Width ) &&
                ( src.Height <= rect.Height ) )
			{
				ContrastMode = ImGearContrastModes.PALETTE;
			}
			// Mode zero inverts the palette in place and returns src itself; any other mode
			// returns a new clipped copy.
			if ( 0 == ContrastMode )
			{
				PaletteHelper.InvertPalette( src.Palette );
				return src;
			}

			return ClipBilevelRegion( src, rect );
		}

		public static void NormalizeRowRuns( RunLengthDib src )
		{
            int[] tempArr = PixelStorage.CreateRowBuffer( src.Width );
			for ( int line = 0; line < src.Height; ++line )
			{
				int[] range = src.RowRuns[ line ];
				int pos = 1;
				int dst_pos = 1;
				// A positive first boundary gets a 0 put in front of it, and a first boundary of 0
				// is dropped. Example: width 10 with boundaries 3, 7 becomes 0, 3, 7, then 10
				// three times, with 7 at index 0.
				if ( 0 < range[ pos ] )
				{
					tempArr[ dst_pos ] = 0;
					++dst_pos;
				}
				else
				{
					++pos;
				}
				while ( src.Width > range[ pos ] )
				{
					tempArr[ dst_pos ] = range[ pos ];
					++dst_pos;
					++pos;
				}
				tempArr[ dst_pos ] = src.Width;
				++dst_pos;
				tempArr[ dst_pos ] = src.Width;
				++dst_pos;
				tempArr[ dst_pos ] = src.Width;
				tempArr[ 0 ] = dst_pos + 1;
                src.RowRuns[line] = PixelStorage.CompactRow(tempArr);
			}
		}

		public static ImGearDIB ClipBilevelRegion( RunLengthDib src, ImGearRectangle rect )
		{
			/* Create temporary image data */
			RunLengthDib tmpBmp;
			/* Process or copy directly */
			tmpBmp = new RunLengthDib( src.Width, src.Height, src.ColorSpace, true );
            ImGearDIB.CopyAttributes(tmpBmp, src);

            RectangleHelper.IntersectOrCopy( src, ref rect );
            RectangleHelper.CopyRowsOutside(tmpBmp, src, rect);

			int[] brr = PixelStorage.CreateEmptyRow( src.Width );
            int[] tempArr = PixelStorage.CreateRowBuffer(src.Width);
            int num = rect.Right + 1;
			for ( int line = rect.Top; line <= rect.Bottom; ++line )
			{
				int[] range = src.RowRuns[ line ];
				if ( PixelStorage.IsEmptyRow( range ) )
				{
					range = brr;
				}
				int pos = 1;
				int dst_pos = 1;

				while ( rect.Left > range[ pos ] )
				{
					tempArr[ dst_pos ] = range[ pos ];
					++pos;
					++dst_pos;
				}

				// Boundaries at rect.Left and at Right + 1 are inserted, or dropped when already
				// present. Example: width 10 with boundaries 3, 7 and columns 2 to 5 gives 2, 3,
				// 6, 7.
				if ( rect.Left < range[ pos ] )
				{
					tempArr[ dst_pos ] = rect.Left;
					++dst_pos;
				}
				else
				{
					++pos;
				}

				while ( num > range[ pos ] )
				{
					tempArr[ dst_pos ] = range[ pos ];
					++pos;
					++dst_pos;
				}

				if ( num < range[ pos ] )
				{
					tempArr[dst_pos] = num;
					++dst_pos;
				}
				else
				{
					++pos;
				}

				while ( src.Width > range[ pos ] )
				{
					tempArr[ dst_pos ] = range[ pos ];
					++pos;
					++dst_pos;
				}

				tempArr[ dst_pos ] = src.Width;
				++dst_pos;
				tempArr[ dst_pos ] = src.Width;
				++dst_pos;
				tempArr[ dst_pos ] = src.Width;
				tempArr[ 0 ] = dst_pos + 1;
                tmpBmp.RowRuns[line] = PixelStorage.CompactRow(tempArr);
			}

			return tmpBmp;
		}
		#endregion
	}
}
