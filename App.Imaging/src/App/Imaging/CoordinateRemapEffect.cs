/*
 * Base for effects that move pixels. A subclass's GetSourceCoordinates fills, for one output row,
 * the source x and y that each output column reads from, and the two process methods copy pixels
 * from those positions into a new image of the same size. ProcessStd handles array images and
 * rewrites only the rectangle. ProcessRunEnds handles run-length images and rebuilds every row.
 * Out-of-range source positions are folded back into the image by mirroring negatives and wrapping
 * with a modulo.
 */
using App.Metadata;
using System;
using ImageGear.Core;
using BagOperations;

namespace App.Imaging
{
///<summary>
///@implements ("Pinched kernel.Smoothness")
///@implements ("Pinched kernel.ApplyInRectangle")
///@implements ("Pinched kernel.InterpolationKernel")
///</summary>
internal class CoordinateRemapEffect : ColorConversion.SourceRegion
   {
   public ImGearDIB source;
   public bool interpolate;
   public ImGearPixel fillColor;
   protected bool enabled;
   protected SmoothingFilter columnSmoothingX;
   protected SmoothingFilter rowSmoothingX;
   protected SmoothingFilter columnSmoothingY;
   protected SmoothingFilter rowSmoothingY;
   protected bool smoothingEnabled;

   //-------------------------------------------------------------
   public CoordinateRemapEffect(ImGearDIB dib, ImGearPixel fillColor, Double smoothness, bool bInterpolate, IImGearRectangle rect) :
      base(dib, rect)
      {
      source = dib;
      this.fillColor = fillColor;
      interpolate = bInterpolate;
      
      // Smoothing filters are built only when smoothness exceeds 0.001 in magnitude (its square
      // above 0.000001). The row filters are created with the image width and the column filters
      // with 1.
      if(smoothness * smoothness > 0.000001)
         {
         columnSmoothingX = new SmoothingFilter(smoothness, 1);
         rowSmoothingX = new SmoothingFilter(smoothness, dib.Width);
         columnSmoothingY = new SmoothingFilter(smoothness, 1);
         rowSmoothingY = new SmoothingFilter(smoothness, dib.Width);
         this.smoothingEnabled = true;
         }
      else
         { this.smoothingEnabled = false; }
      }

   //-------------------------------------------
   public virtual void GetSourceCoordinates(int y, int[] srcX, int[] srcY)
      {
      }

   //-------------------------------------------
   public virtual ImGearDIB ProcessStd()
      {
      ArrayDIB dstDib;
      int column, row;

      ArrayDIB src = (ArrayDIB)source;
      int width = source.Width;
      int height = source.Height;
      // A new image of the same size and format receives the source attributes and pixels, so
      // everything outside the rectangle keeps its values.
      dstDib = (ArrayDIB)ImGearDIB.Create( width, height, src.ColorSpace, src.ChannelDepths, true);
      ImGearDIB.CopyAttributes(dstDib, src);
      ImGearDIB.CopyPixels(dstDib, src);
      
      int srcOffset, dstOffset;
      int channelCount = src.ChannelCount;
      int lineWidth = src.GetRowStride();
      byte[] srcDataU8;
      short[] srcDataS16;
      int[] srcDataS32;
      byte[] dstDataU8;
      short[] dstDataS16;
      int[] dstDataS32;
      int bitDepth = src.BitsPerChannel;
      SplitChannelArrays(bitDepth, src.Pixels, dstDib.Pixels, out srcDataU8, out srcDataS16, out srcDataS32, out dstDataU8, out dstDataS16, out dstDataS32);
      // The coordinate arrays are indexed by absolute column, so they span the image width and the
      // rectangle has to lie within it.
      int[] srcXCoord = new int[source.Width];
      int[] srcYCoord = new int[source.Width];

      for(row = base.Top; row <= base.Bottom; row++)
         {
         dstOffset = dstDib.GetRowOffset(row) + base.Left * channelCount;
         GetSourceCoordinates(row, srcXCoord, srcYCoord);
         for(column = base.Left; column <= base.Right; column++, dstOffset += channelCount)
            {
            int dstIndex = dstOffset;
            int xsrc = srcXCoord[column];
            int ysrc = srcYCoord[column];
            // A negative coordinate is mirrored, then one at or past the edge wraps; with width
            // 100, -3 reads 3, 105 reads 5 and -105 reads 5.
            if(xsrc < 0)
               { xsrc = -xsrc; }
            if(xsrc >= width)
               { xsrc %= width; }
            if(ysrc < 0)
               { ysrc = -ysrc; }
            if(ysrc >= height)
               { ysrc %= height; }
            srcOffset = lineWidth * ysrc + channelCount * xsrc;
            int srcEnd = srcOffset + channelCount;

            // Copies every channel of one pixel. Each continue jumps to the loop test, so each
            // pass copies one element of the type matching the bit depth.
            do
               {
               switch(bitDepth)
                  {
                  case 8:
                     dstDataU8[dstIndex++] = srcDataU8[srcOffset++];
                     continue;
                  case 16:
                     dstDataS16[dstIndex++] = srcDataS16[srcOffset++];
                     continue;
                  default:
                     dstDataS32[dstIndex++] = srcDataS32[srcOffset++];
                     continue;
                  }
               } while(srcOffset < srcEnd);
            }
         }
      return dstDib;
      }

   //-------------------------------------------
   public virtual ImGearDIB ProcessRunEnds()
      {
      RunLengthDib dstDib;
      int column, row;

      RunLengthDib src = (RunLengthDib)source;
      int width = source.Width;
      int height = source.Height;
      dstDib = (RunLengthDib)ImGearDIB.Create( width, height, src.ColorSpace, src.ChannelDepths, true);
      
      // The bitmap is read below as one bit per pixel, most significant bit first, with each row
      // padded to a multiple of 32 bits: width 100 gives 128 bits, a stride of 16 bytes.
      int stride = (width + 31 & ~31) >> 3;
      byte[] bits = new byte[height * stride];
      int bitsOffset = 0;
      int[] emptyRow = PixelStorage.CreateEmptyRow(width);
      for(row = 0; row < height; row++)
         {
         int[] runs = src.RowRuns[row];
         // Rows whose runs are uninitialized are replaced by an empty row of the same width before
         // being handed over with their slot in bits.
         if (PixelStorage.IsUninitialized(runs))
            { runs = emptyRow; }
         PixelStorage.a(runs, bits, bitsOffset, -1);
         bitsOffset += stride;
         }

      int[] srcX = new int[width];
      int[] srcY = new int[width];
      // Slot 0 holds the count, and a row has at most width transitions plus two closing entries,
      // so width + 5 is enough.
      int[] runEnds = new int[width + 5];
      
      for(row = 0; row < height; row++)
         {
         int runCount = 1;
         
         // calculate source coords
         GetSourceCoordinates(row, srcX, srcY);
         bool inRun = false;
         for(column = 0; column < width; column++)
            {
            int xsrc = srcX[column];
            int ysrc = srcY[column];
            if(xsrc < 0)
               { xsrc = -xsrc; }
            if(xsrc >= width)
               { xsrc %= width; }
            if(ysrc < 0)
               { ysrc = -ysrc; }
            if(ysrc >= height)
               { ysrc %= height; }
            // get nearest pixel
            byte pixelByte = bits[stride * ysrc + (xsrc >> 3)];
            // A transition is recorded at each column where the zero state of the source bit
            // differs from inRun. Since inRun starts false, the first entry marks the first zero
            // bit.
            if(((pixelByte & (128 >> (xsrc & 7))) == 0) != inRun)
               {
               runEnds[runCount++] = column;
               inRun = !inRun;
               }
            }
         // The row is closed with width twice, and the total entry count, slot 0 included, is
         // stored first before CompactRow packs the row.
         runEnds[runCount++] = width;
         runEnds[runCount++] = width;
         runEnds[0] = runCount;
         dstDib.RowRuns[row] = PixelStorage.CompactRow(runEnds);
         }
      return dstDib;
      }
   //---------------------------------------------
   protected static void SplitChannelArrays(int bitDepth, System.Array srcArray, System.Array dstArray, out byte[] srcU8, out short[] srcS16, out int[] srcS32, out byte[] dstU8, out short[] dstS16, out int[] dstS32)
      {
      srcU8 = null;
      srcS16 = null;
      srcS32 = null;
      dstU8 = null;
      dstS16 = null;
      dstS32 = null;
      // Only the pair matching the bit depth is set; for any other depth all six outputs stay
      // null.
      switch(bitDepth)
         {
         case 8:
            {
            srcU8 = (byte[])srcArray;
            dstU8 = (byte[])dstArray;
            break;
            }
         case 16:
            {
            srcS16 = (short[])srcArray;
            dstS16 = (short[])dstArray;
            break;
            }
         case 32:
            {
            srcS32 = (int[])srcArray;
            dstS32 = (int[])dstArray;
            break;
            }
         }
      }
   }
}
