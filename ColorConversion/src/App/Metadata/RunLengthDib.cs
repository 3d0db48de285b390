/*
 * Stores a one-channel, 1-bit image as run lengths. Each row is an int array: element 0 holds the
 * number of used entries, then come ascending column positions where the pixel value flips, then
 * three entries equal to the width. Pixels left of the boundary at index k have value k % 2, so a
 * row starts as ForegroundValue, and a leading 0 boundary makes it start with BackgroundValue.
 * Every reader goes through GetRowPixel or DrawRow, and every writer goes through WritePixel or
 * RewriteRow, which rebuild these arrays. A row for which PixelStorage.b returns true reads as all
 * ForegroundValue.
 */
using System;

using IG = ImageGear.Core;

namespace App.Metadata
{
  internal class RunLengthDib : IG.ImGearDIB
  {
    /// <summary>
    /// One array per image row. WritePixel, UpdateRowFrom and UpdateAreaFrom may store a new array
    /// of a different size in a row's slot.
    /// </summary>
    public int[][] RowRuns;

    /// <summary>
    /// A single 1-bit channel; its length is the channel count given to every ImGearPixel and
    /// ImGearPixelArray built here.
    /// </summary>
    public static readonly int[] DefaultChannelDepths = new int[] { 1 };

    /// <summary>
    /// Equals the value of pixels left of an odd-indexed boundary, so code compares boundary index
    /// parity directly with pixel values, as in i &amp; 1 against a pixel.
    /// </summary>
    public static readonly int ForegroundValue = 1;
    public static readonly int BackgroundValue = 0;

    /// <summary>
    /// Throws PARAMETER_HAS_INVALID_VALUE for a color space with more than one channel. When
    /// allocPixels is false, RowRuns stays null, so IsEmpty returns true and CopyImageTo skips this
    /// image.
    /// </summary>
    public RunLengthDib(int width, int height, IG.ImGearColorSpace colorSpace, bool allocPixels) :
      base(width, height, colorSpace, DefaultChannelDepths)
    {
      // Validate color space.
      if (!IG.ImGearColorSpace.IsSingleChannel(colorSpace))
        IG.ImGearException.ThrowError(
          IG.ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE,
          "Specified colorspace not compatible with given channels structure.",
          (int) colorSpace.Value);

      if (allocPixels)
        AllocateImage();
    }


    public override bool IsEmpty()
    {
      return null == RowRuns;
    }

    public override void AllocateImage()
    {
      // Creates only the outer array; every row entry starts null until a writer or
      // InitializeEmptyRows sets it.
      RowRuns = new int[PixelHeight][];
    }

    protected override void CopyImageTo(IG.ImGearDIB dib)
    {
      var dstDib = (RunLengthDib) dib;
      // Copies nothing, and raises no error, when either image has no row array; the destination
      // must have at least PixelHeight rows.
      if (IsEmpty() == false && dstDib.IsEmpty() == false)
      {
        for (int i = 0; i < PixelHeight; i++)
          dstDib.RowRuns[i] = PixelStorage.asv(RowRuns[i]);
      }
    }

    // -----------------------------------------------------------------
    // Access to image
    // -----------------------------------------------------------------
    public override IG.ImGearArrayRef GetImage()
    {
      return new IG.ImGearArrayRef(RowRuns);
    }

    public override IG.ImGearArrayRef GetRaster(int row)
    {
      return new IG.ImGearArrayRef(RowRuns[row]);
    }

    public override IG.ImGearPixel GetPixelCopy(int xPos, int yPos)
    {
      ValidateCoordinates(xPos, yPos);
      var pixel = new IG.ImGearPixel(DefaultChannelDepths.Length, BitsPerChannel);
      pixel[0] = ReadPixel(xPos, yPos);
      return pixel;
    }

    public override void UpdatePixelFrom(int xPos, int yPos, IG.ImGearPixel pixel)
    {
      ValidateCoordinates(xPos, yPos);
      WritePixel(xPos, yPos, pixel[0]);
    }

    public override IG.ImGearPixelArray GetRowCopy(int xPos, int yPos, int pixelsQty)
    {
      ValidateCoordinates(xPos, yPos);
      // Clamps the count to the pixels left in the row: width 10, xPos 7 and pixelsQty 5 give 3
      // pixels. A count of zero or less returns an empty array.
      pixelsQty = Math.Min(pixelsQty, PixelWidth - xPos);
      if (pixelsQty <= 0)
        return new IG.ImGearPixelArray(0, DefaultChannelDepths.Length, BitsPerChannel);

      var pixels = new IG.ImGearPixelArray(pixelsQty, DefaultChannelDepths.Length, BitsPerChannel);
      DrawRow(RowRuns[yPos], xPos, xPos + pixelsQty, pixels, 0);
      return pixels;
    }

    public override void UpdateRowFrom(int xPos, int yPos, IG.ImGearPixelArray pixels)
    {
      ValidateCoordinates(xPos, yPos);
      int pixelQty = Math.Min(pixels.PixelCount, PixelWidth - xPos);
      if (pixelQty <= 0)
        return;

      // RewriteRow returns a new array, which replaces the row.
      RowRuns[yPos] = RewriteRow(RowRuns[yPos], xPos, pixels, 0, pixelQty);
    }

    public override IG.ImGearPixelArray GetColumnCopy(int xPos, int yPos, int pixelsQty)
    {
      ValidateCoordinates(xPos, yPos);
      pixelsQty = Math.Min(pixelsQty, PixelHeight - yPos);
      if (pixelsQty <= 0)
        return new IG.ImGearPixelArray(0, DefaultChannelDepths.Length, BitsPerChannel);

      var pixels = new IG.ImGearPixelArray(pixelsQty, DefaultChannelDepths.Length, BitsPerChannel);
      // Each row is looked up separately with the binary search in GetRowPixel.
      for (int i = 0, j = yPos; i < pixelsQty; i++, j++)
        pixels[i, 0] = GetRowPixel(RowRuns[j], xPos);
      return pixels;
    }

    public override void UpdateColumnFrom(int xPos, int yPos, IG.ImGearPixelArray pixels)
    {
      ValidateCoordinates(xPos, yPos);
      int pixelQty = Math.Min(pixels.PixelCount, PixelHeight - yPos);
      if (pixelQty <= 0)
        return;

      // Writes one pixel per row, and each write may reallocate that row's array.
      for (int i = 0; i < pixelQty; yPos++, i++)
        WritePixel(xPos, yPos, pixels[i, 0]);
    }

    public override IG.ImGearPixelArray GetLineCopy(int xStart, int yStart, int xEnd, int yEnd)
    {
      ValidateCoordinates(xStart, yStart);
      ValidateCoordinates(xEnd, yEnd);
      // implemented with Brezenham's algorithm
      int dx = xEnd - xStart;
      int dy = yEnd - yStart;
      int sx = Math.Sign(dx), sy = Math.Sign(dy);
      int mx = Math.Abs(dx), my = Math.Abs(dy);
      // Returns max(|dx|, |dy|) pixels, starting at the start point; the end point is not sampled.
      // For (0,0) to (4,2) the reads are (0,0), (1,0), (2,1), (3,1). Equal endpoints give an empty
      // array.
      var pixelPresence = new IG.ImGearPixelArray(Math.Max(mx, my), DefaultChannelDepths.Length, BitsPerChannel);
      if (my <= mx)
      {
        // horizontal drawing
        int x = xStart, y = yStart;
        // eps accumulates the minor-axis distance; each time it reaches the major-axis distance,
        // the minor coordinate moves one step.
        for (int k = 0, eps = 0; k < mx; k++)
        {
          pixelPresence[k, 0] = ReadPixel(x, y);
          eps += my;
          if (eps >= mx)
          {
            eps -= mx;
            y += sy;
          }
          x += sx;
        }
      }
      else
      {
        // vertical drawing
        int x = xStart, y = yStart;
        for (int k = 0, eps = 0; k < my; k++)
        {
          pixelPresence[k, 0] = ReadPixel(x, y);
          eps += mx;
          if (eps >= my)
          {
            eps -= my;
            x += sx;
          }
          y += sy;
        }
      }
      return pixelPresence;
    }

    public override void UpdateLineFrom(int xStart, int yStart, int xEnd, int yEnd, IG.ImGearPixelArray pixels)
    {
      ValidateCoordinates(xStart, yStart);
      ValidateCoordinates(xEnd, yEnd);
      // implemented with Brezenham's algorithm
      int dx = xEnd - xStart;
      int dy = yEnd - yStart;
      int sx = Math.Sign(dx), sy = Math.Sign(dy);
      int mx = Math.Abs(dx), my = Math.Abs(dy);
      if (my <= mx)
      {
        // horizontal drawing
        int x = xStart, y = yStart;
        // check for bit array size
        if (mx > pixels.PixelCount)
          mx = pixels.PixelCount;
        for (int k = 0, eps = 0; k < mx; k++)
        {
          // Steps exactly like GetLineCopy, so an array that GetLineCopy returned for the same
          // endpoints is written back to the same positions.
          WritePixel(x, y, pixels[k, 0]);
          eps += my;
          if (eps >= mx)
          {
            eps -= mx;
            y += sy;
          }
          x += sx;
        }
      }
      else
      {
        // vertical drawing
        int x = xStart, y = yStart;
        // check for bit array size
        if (my > pixels.PixelCount)
          my = pixels.PixelCount;
        for (int k = 0, eps = 0; k < my; k++)
        {
          WritePixel(x, y, pixels[k, 0]);
          eps += mx;
          if (eps >= my)
          {
            eps -= my;
            x += sx;
          }
          y += sy;
        }
      }
    }

    public override IG.ImGearPixelArray GetAreaCopy(int xStart, int yStart, int xEnd, int yEnd)
    {
      ValidateCoordinates(xStart, yStart);
      // xEnd and yEnd are exclusive. A zero width or height returns an empty array before the far
      // corner is checked.
      int rW = xEnd - xStart;
      int rH = yEnd - yStart;
      if (rW == 0 || rH == 0)
        return new IG.ImGearPixelArray(0, DefaultChannelDepths.Length, BitsPerChannel);

      // Validates the last pixel actually read, so xEnd may equal the width.
      ValidateCoordinates(xEnd - 1, yEnd - 1);
      var pixels = new IG.ImGearPixelArray(rW * rH, DefaultChannelDepths.Length, BitsPerChannel);
      // Pixels are packed row by row, each row rW entries long.
      for (int y = yStart, pxIndex = 0; y < yEnd; y++, pxIndex += rW)
        DrawRow(RowRuns[y], xStart, xEnd, pixels, pxIndex);
      return pixels;
    }

    public override void UpdateAreaFrom(int xStart, int yStart, int xEnd, int yEnd, IG.ImGearPixelArray pixels)
    {
      ValidateCoordinates(xStart, yStart);
      int rW = xEnd - xStart;
      int rH = yEnd - yStart;
      if (rW > 0 && rH > 0)
      {
        ValidateCoordinates(xEnd - 1, yEnd - 1);
        for (int y = yStart, pxIndex = 0; y < yEnd; y++, pxIndex += rW)
          RowRuns[y] = RewriteRow(RowRuns[y], xStart, pixels, pxIndex, rW);
      }
    }

    public int ReadPixel(int x, int y)
    {
      return GetRowPixel(RowRuns[y], x);
    }

    /// <summary>
    /// Binary search over the boundaries between index 1 and the first terminator at rlRow[0] - 3.
    /// It keeps rlRow[indexFirst] &lt;= bitOffset &lt; rlRow[indexLast], with index 0 standing for
    /// the row start.
    /// </summary>
    public int GetRowPixel(int[] rlRow, int bitOffset)
    {
      if (PixelStorage.b(rlRow))
        return ForegroundValue;
      // find it
      int indexFirst = 0, indexLast = rlRow[0] - 3;
      while (indexFirst + 1 < indexLast)
      {
        int inMiddle = (indexFirst + indexLast) / 2;
        // A pixel on a boundary takes the value after it. For {6, 3, 4, 8, 8, 8}, offset 3 hits
        // index 1 and returns 0, while offset 5 ends with indexFirst 2 and returns 1.
        if (bitOffset == rlRow[inMiddle])
          return (inMiddle + 1) % 2;
        else if (bitOffset < rlRow[inMiddle])
          indexLast = inMiddle;
        else
          indexFirst = inMiddle;
      }
      return (indexFirst + 1) % 2;
    }

    /// <summary>
    /// Edits the row in place when the number of boundaries stays the same, and otherwise builds a
    /// resized array. Writing the value a pixel already has returns without change.
    /// </summary>
    public void WritePixel(int x, int y, int bitValue)
    {
      int[] rlRow = RowRuns[y];
      if (PixelStorage.b(rlRow))
      {
        // Only writing BackgroundValue changes such a row: x = 3 in width 8 gives {6, 3, 4, 8, 8,
        // 8}.
        if (BackgroundValue == bitValue)
        {
          int[] rl = new int[] { 6, x, x + 1, PixelWidth, PixelWidth, PixelWidth };
          RowRuns[y] = rl;
        }
        return;
      }
      // find it
      int index = 1;
      // Stops at the first boundary >= x; the terminators equal the width, so the scan ends for
      // any x inside the row.
      while (rlRow[index] < x)
        ++index;
      // 1 - black runs
      // 0 - white runs
      // prevailing color detection
      bool blackIndex = (index & 1) != 0;
      // 1 - black pixels
      // 0 - white pixels
      if (rlRow[index] == x)
        blackIndex = !blackIndex;
      var bitRunValueToSet = blackIndex ? ForegroundValue : BackgroundValue;
      if (bitRunValueToSet == bitValue)
        return;
      // capacity is the terminator value; size is the entry count that the cases below adjust.
      int capacity = rlRow[rlRow[0] - 3];
      int size = rlRow[0];
      // x starts a run. A one-pixel run disappears, merging its neighbours and removing two
      // boundaries, or only one when the next boundary is the terminator. A longer run just moves
      // its boundary right by one.
      if (rlRow[index] == x)
      {
        if (rlRow[index] + 1 == rlRow[index + 1])
        {
          --size;
          if (rlRow[index + 1] != capacity)
            --size;
        }
        else
          ++rlRow[index];
      }
      else if (x == rlRow[index] - 1)
      {
        if (rlRow[index] == capacity)
          ++size;
        else
          --rlRow[index];
      }
      else
        size += 2;
      if (size != rlRow[0])
      {
        var newRl = new int[size];
        Array.Copy(rlRow, 0, newRl, 0, index);
        int j = index;
        // Skips the removed boundaries of the old row before the remainder and terminators are
        // copied.
        if (x == rlRow[index])
        {
          ++index;
          if (rlRow[index] != capacity)
            ++index;
        }
        else if (x == rlRow[index] - 1)
        {
          if (rlRow[index] == capacity)
            newRl[j++] = x;
        }
        else
        {
          newRl[j++] = x;
          newRl[j++] = x + 1;
        }
        Array.Copy(rlRow, index, newRl, j, rlRow[0] - index);
        newRl[0] = size;
        RowRuns[y] = newRl;
      }
    }

    /// <summary>
    /// Gives every row flagged by PixelStorage.b the array from PixelStorage.asw(PixelWidth); other
    /// rows are left as they are.
    /// </summary>
    public void InitializeEmptyRows()
    {
      for (int i = 0; i < PixelHeight; i++)
      {
        if (PixelStorage.b(RowRuns[i]))
          RowRuns[i] = PixelStorage.asw(PixelWidth);
      }
    }

    /// <summary>
    /// Replaces btw pixels starting at column pos with pixels from index toffset, and returns a new
    /// trimmed array without modifying the input row. At each edge of the span, one boundary is
    /// added or dropped when the values there differ.
    /// </summary>
    public int[] RewriteRow(int[] row, int pos, IG.ImGearPixelArray pixels, int toffset, int btw)
    {
      int rlIndex = 1;
      int outRlIndex = 1;
      if (PixelStorage.b(row))
        row = PixelStorage.asw(PixelWidth);
      // copying row before the start of pixels inserted 
      var outRow = new int[row.Length + btw + 4];
      while (row[rlIndex] < pos)
        outRow[outRlIndex++] = row[rlIndex++];
      // 0 - white pixels
      // 1 - black pixels
      int outPixelBit = ParityOf(pixels[toffset, 0]);
      // Up to here outRow holds the same boundaries as row, so rlIndex & 1 is the value the output
      // carries into column pos.
      int curPixelBit = rlIndex & 1;
      // border check
      if (outPixelBit != curPixelBit)
        outRow[outRlIndex++] = pos;
      // inserting pixels
      this.UpdateRow_bitmap_2_runs(pixels, toffset, btw, outRow, pos, ref outRlIndex);
      // copying row after pixels
      int btwMinus1 = pos + btw - 1;
      // find pos "out of run length stack"
      while (row[rlIndex] <= btwMinus1)
        rlIndex++;
      if (!(pos + btw >= row[row[0] - 3]))
      {
        int lastIndex = toffset + btw - 1;
        curPixelBit = rlIndex & 1;
        outPixelBit = ParityOf(pixels[lastIndex, 0]);
        if (curPixelBit != outPixelBit)
        {
          // If the old row already flips exactly at pos + btw, that flip is dropped, because the
          // new last pixel already has the value after it. Otherwise a boundary at pos + btw
          // restores the old value.
          if (btwMinus1 + 1 != row[rlIndex])
            outRow[outRlIndex++] = btwMinus1 + 1;
          else
            rlIndex++;
        }
      }
      while (rlIndex < row[0])
        outRow[outRlIndex++] = row[rlIndex++];
      outRow[0] = outRlIndex;
      var newRow = new int[outRlIndex];
      Array.Copy(outRow, 0, newRow, 0, outRlIndex);
      return newRow;
    }

    /// <summary>
    /// Writes column j + t into rl at k each time pixel t differs in parity from the pixel before
    /// it, so the first pixel never gets a boundary; k is advanced for the caller.
    /// </summary>
    private void UpdateRow_bitmap_2_runs(IG.ImGearPixelArray pixels, int offset, int n, int[] rl, int j, ref int k)
    {
      int curPixelVal = ParityOf(pixels[offset, 0]);
      int i = offset + n;
      while (offset < i)
      {
        int nextPixelVal = ParityOf(pixels[offset, 0]);
        if (nextPixelVal != curPixelVal)
        {
          curPixelVal = nextPixelVal;
          rl[k++] = j;
        }
        ++offset;
        ++j;
      }
    }

    /// <summary>
    /// Writes the values of columns i up to j, exclusive, into rowPixels from index k. A row
    /// flagged by PixelStorage.b fills the span with ForegroundValue.
    /// </summary>
    private void DrawRow(int[] rlRow, int i, int j, IG.ImGearPixelArray rowPixels, int k)
    {
      if (PixelStorage.b(rlRow))
      {
        while (i++ < j)
          rowPixels[k++, 0] = ForegroundValue;
      }
      else
      {
        int runIndex = 1;
        while (rlRow[runIndex] <= i)
          runIndex++;
        int v;
        // Each pass fills up to the next boundary or to j; the terminators ensure some boundary is
        // at least j.
        do
        {
          int currentColor = runIndex % 2;
          v = Math.Min(j, rlRow[runIndex]);
          for (int u = i; u < v; u++)
            rowPixels[k++, 0] = currentColor;
          i = rlRow[runIndex];
          v = runIndex;
          runIndex = v + 1;
        }
        while (rlRow[v] < j);
      }
    }

    // -----------------------------------------------------------------
    // Internal data management
    // -----------------------------------------------------------------
    #region Internal data management

    public static int ParityOf(int run)
    {
      // Only the lowest bit of a pixel value counts, so any odd value is treated as foreground.
      return run & 1;
    }

    private static int[] InsertZeroRL(int[] row, int offset, int n)
    {
      if (row.Length < row[0] + n)
      {
        var newRl = new int[row[0] + n];
        Array.Copy(row, 0, newRl, 0, offset);
        Array.Copy(row, offset, newRl, offset + n, row[0] - offset);
        row = newRl;
      }
      else
        Array.Copy(row, offset, row, offset + n, row[0] - n);
      row[0] += n;
      return row;
    }

    #endregion
  }
}
