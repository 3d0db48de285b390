using App.Metadata;
using ImageGear.Core;

namespace ColorConversion
{
	/// <summary>
	/// Crops a region out of a run-length encoded image.
	/// </summary>
	sealed class DibCropper
	{
		private DibCropper()
		{
		}

		public static ImGearDIB Crop(RunLengthDib source, int x, int y, int width, int height)
		{
			// Source rows y through y+height-1 must exist. Each result row is built by CropRow
			// from the matching source row.
			RunLengthDib result = new RunLengthDib(width, height, source.ColorSpace,true );
			ImGearDIB.CopyAttributes(result, source);
			for ( int i=0; i<height; i++ )
				result.RowRuns[i]= CropRow( source.RowRuns[y+i],x,width );
			return result;
		}

		private static int[] CropRow( int[] runs, int x, int width)
		{
			if ( PixelStorage.b(runs) )
				return null;
			
			int x1;
			// Index 0 holds the array length, so the scan starts at 1. Neither loop checks bounds;
			// each stops only because the row ends in boundaries at least as large as x+width.
			for ( x1=1; runs[x1]<=x; x1++ )
				;//while
			// x1: first run that belong to ROI
			
			int x2,right=x+width;
			for ( x2=x1; runs[x2]<right; x2++ )
				;//while
			// x2: last run that belong to ROI

			bool leadingGap= RunLengthDib.BackgroundValue==RunLengthDib.ParityOf(x1);
			
			int[] result=  new int[ PixelStorage.alj+( x2-x1 )+( leadingGap ?1:0 ) ];
			int j=1;
			if ( leadingGap )
				result[j++]=0;
			while ( x1<x2 )
				result[j++]= runs[x1++]-x;

			// hole at the right,
			result[j++]=width;
			result[j++]=width;
			result[j++]=width;

			// Slot 0 holds the total array length, matching the source row layout.
			result[0]=result.Length;

			return result;
		}
	}
}
