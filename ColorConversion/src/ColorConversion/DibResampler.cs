/*
 * Builds new run-length images from a RunLengthDib. ShiftDib copies the source into a new canvas
 * at an offset and fills the uncovered area with one value. ResizeDib rejects sizes the
 * interpolation option does not allow, creates the target, and switches on options.yy to a zoom
 * routine. The native routines choose a source row for each target row by the height ratio. They
 * rebuild each row's boundary array in a reused scratch array and store PixelStorage.asv of it.
 * Grayscale and preserve-black/white resizing go through the resample engine instead.
 */
using System;
using ImageGear.Core;
using App.Metadata;
using ImageGear.Processing;
namespace ColorConversion
{
  internal sealed class DibResampler
  {
    private DibResampler() {}

    /// <summary>
    /// Plain fill rows are used for target rows above yOffset or at or below yOffset + srcHeight,
    /// and for every row when the source lies wholly left or right of the target. Other rows take
    /// the source boundaries shifted by xOffset and cut at the target width.
    /// </summary>
    public static ImGearDIB ShiftDib(RunLengthDib origDIB,
                                     int newWidth, int newHeight,
                                     int xOffset, int yOffset,
                                     ImGearPixel fillPixel)
    {
      var mdib = (RunLengthDib) ImGearDIB.Create(newWidth, newHeight, origDIB.ColorSpace, origDIB.ChannelDepths, true);
      // copy palette
      ImGearDIB.CopyAttributes(mdib, origDIB);
      int trgWidth = mdib.Width;
      int trgHeight = mdib.Height;
      int srcWidth = origDIB.Width;
      int srcHeight = origDIB.Height;
      int fillPixelValue;
      // A null fillPixel means ForegroundValue; otherwise any nonzero first channel means
      // ForegroundValue.
      if (fillPixel != null)
        fillPixelValue = fillPixel[0] == 0 ? RunLengthDib.BackgroundValue : RunLengthDib.ForegroundValue;
      else
        fillPixelValue = RunLengthDib.ForegroundValue;
      int emptyValue = fillPixelValue == RunLengthDib.BackgroundValue ? RunLengthDib.ForegroundValue : RunLengthDib.BackgroundValue;
      int[] line = PixelStorage.b(srcWidth + 3);
      // True when xOffset moves the whole source out of the target horizontally, e.g. xOffset =
      // -10 with srcWidth 10.
      bool borderPresence = -xOffset >= srcWidth || xOffset >= trgWidth;
      for (int j = 0; j < trgHeight; j++)
      {
        int index = 0;
        if (j < yOffset || j >= yOffset + srcHeight || borderPresence)
        {
          // The entry count doubles as the switch. Background fill gives emptyValue 1 and {5, 0,
          // W, W, W}, where a boundary at 0 makes every pixel background. Foreground fill gives
          // {4, W, W, W}, with no boundary at all.
          int[] rl = PixelStorage.b(5);
          rl[index++] = emptyValue + 4;
          if (fillPixelValue == RunLengthDib.BackgroundValue)
            rl[index++] = 0;
          rl[index++] = trgWidth;
          rl[index++] = trgWidth;
          rl[index] = trgWidth;
          mdib.RowRuns[j] = rl;
        }
        else
        {
          int[] srcRow = origDIB.RowRuns[j - yOffset];
          // Skips entry 0, which receives the entry count at the end.
          index++;
          int i = 1;
          // With foreground fill nothing is written here: a row starts as foreground, and the
          // source's first boundary, shifted, follows in the loop.
          if (xOffset > 0)
          {
            if (fillPixelValue == RunLengthDib.BackgroundValue)
            {
              line[index++] = 0;
              // A source starting with background (boundary at 0) continues the background margin,
              // so that boundary is skipped. Otherwise a boundary at xOffset switches to
              // foreground where the source begins.
              if (srcRow[i] == 0)
                ++i;
              else
                line[index++] = xOffset;
            }
          }
          else if (xOffset < 0)
          {
            // Drops boundaries that land left of column 0. An even i means the value at the new
            // column 0 is background, so a leading 0 boundary is written.
            while (srcRow[i] + xOffset < 0)
              ++i;
            if ((i & 1) == 0)
              line[index++] = 0;
          }

          while (true)
          {
            // At the source terminator, a boundary at srcWidth + xOffset switches to the fill
            // value. This happens when the target continues past the source and the last source
            // run, of value i & 1, differs from the fill.
            if (srcRow[i] >= srcWidth)
            {
              if ((i & 1) != fillPixelValue && trgWidth > srcWidth + xOffset)
                line[index++] = srcWidth + xOffset;
              break;
            }
            int val = srcRow[i] + xOffset;
            if (val >= trgWidth)
              break;
            line[index++] = val;
            ++i;
          }
          line[index++] = trgWidth;
          line[index++] = trgWidth;
          line[index++] = trgWidth;
          // line is reused for every row, so its entry count is set before PixelStorage.asv is
          // taken.
          line[0] = index;

          mdib.RowRuns[j] = PixelStorage.asv(line);
        }
      }
      return mdib;
    }

    public static ImGearDIB ResizeDib(RunLengthDib dib,
                                      int width,
                                      int height,
                                      ImGearInterpolationOptions options)
    {
      // Throws before any target is created when the size is not allowed for the option.
      CheckParamsValid(dib, width, height, options);
      int[] chlDepths;
      if (options as ImGearGrayScaleInterpolationOptions != null)
      {
        // increase color depth of destination DIB to improve image quality
        chlDepths = new[] { 4 };
      }
      else
      {
        chlDepths = new[] { 1 };
      }
      ImGearDIB mdib = ImGearDIB.Create(width, height, dib.ColorSpace, chlDepths, true);
      // copy palette
      ImGearDIB.CopyAttributes(mdib, dib);
      switch (options.yy)
      {
        case ImGearInterpolations.NONE:
        {
          ZoomNoInterpolation((RunLengthDib) mdib, dib);
          break;
        }
        case ImGearInterpolations.BILINEAR:
        {
          ZoomBilinear((RunLengthDib) mdib, dib);
          break;
        }
        case ImGearInterpolations.AVERAGE:
        {
          ZoomAverage((RunLengthDib) mdib, dib);
          break;
        }
        case ImGearInterpolations.NEAREST_NEIGHBOR:
        {
          ZoomNearest((RunLengthDib) mdib, dib);
          break;
        }
        case ImGearInterpolations.GRAYSCALE:
        {
          ZoomSubstitute(mdib, dib, options);
          break;
        }
        case ImGearInterpolations.PRESERVE_BLACK:
        {
          ZoomSubstitute(mdib, dib, options);
          break;
        }
        case ImGearInterpolations.PRESERVE_WHITE:
        {
          ZoomSubstitute(mdib, dib, options);
          break;
        }
        default:
        {
          // Any options.yy value without a case throws NOT_IMPLEMENTED_YET.
          ImGearException.ThrowError(ImGearErrorCodes.NOT_IMPLEMENTED_YET,
                                      "Failed to resize DIB due to unsupported interpolation type.",
                                      (int) options.yy);
          break;
        }
      }
      return mdib;
    }

    // zero interpolation
    private static void ZoomNoInterpolation(RunLengthDib trg, RunLengthDib src)
    {
      // Chooses by width only; each routine handles height by row selection.
      if (trg.Width == src.Width)
      {
        ZoomHEqualPixelized(trg, src);
        return;
      }
      else if (trg.Width > src.Width)
      {
        ZoomHMorePixelized(trg, src);
        return;
      }
      ZoomHLessPixelized(trg, src);
    }

    private static void ZoomHEqualPixelized(RunLengthDib trg, RunLengthDib src)
    {
      double yRatio = (double) src.Height/(double) trg.Height;
      for (int j = 0; j < trg.Height; j++)
      {
        // Row j takes source row floor(j * src.Height / trg.Height): source height 3 and target
        // height 6 give rows 0, 0, 1, 1, 2, 2.
        trg.RowRuns[j] = PixelStorage.asv(src.RowRuns[(int) (j*yRatio)]);
      }
    }

    /// <summary>
    /// Widening: each boundary is multiplied by trg.Width / src.Width and truncated. Because the
    /// ratio exceeds 1, distinct boundaries stay distinct. Width 4 to 8 turns boundaries {2, 3}
    /// into {4, 6}.
    /// </summary>
    private static void ZoomHMorePixelized(RunLengthDib trg, RunLengthDib src)
    {
      double yRatio = src.Height/(double) trg.Height;
      double xRatio = (double) trg.Width/(double) src.Width;
      var line = PixelStorage.b(trg.Width);
      for (int j = 0; j < trg.Height; j++)
      {
        int sj = (int)(j*yRatio);
        var row = src.RowRuns[sj];
        // Rows flagged by PixelStorage.b are skipped and keep the entry the target was created
        // with.
        if (!PixelStorage.b(row))
        {
          int index = 1;
          int i = 1;
          while (i < row[0] - 3)
          {
            line[index++] = (int) (xRatio*row[i]);
            ++i;
          }
          line[index++] = trg.Width;
          line[index++] = trg.Width;
          line[index++] = trg.Width;
          line[0] = index;
          trg.RowRuns[j] = PixelStorage.asv(line);
        }
      }
    }

    /// <summary>
    /// Narrowing: boundaries are scaled, truncated and grouped when they land on one column. A
    /// group of odd size keeps one boundary; an even group cancels and is overwritten by the next
    /// value. Width 8 to 4 with {2, 3, 6} scales to 1, 1, 3; the pair at 1 cancels, giving {5, 3,
    /// 4, 4, 4}.
    /// </summary>
    private static void ZoomHLessPixelized(RunLengthDib trg, RunLengthDib src)
    {
      double yRatio = src.Height/(double) trg.Height;
      double xRatio = trg.Width/(double) src.Width;
      var line = PixelStorage.b(trg.Width);
      for (int j = 0; j < trg.Height; j++)
      {
        int sj = (int) (j*yRatio);
        var rl = src.RowRuns[sj];
        if (!PixelStorage.b(rl))
        {
          int repeats = 0, last = 0;
          // Sentinel, so the first scaled boundary never matches line[0].
          line[0] = int.MaxValue;
          int runsEnd = rl[0] - 3;
          for (int sourceOffset = 1; sourceOffset < runsEnd; sourceOffset++)
          {
            int scaled = (int)(xRatio * rl[sourceOffset]);
            if (scaled == line[last])
            {
              repeats++;
              continue;
            }
            if (repeats % 2 == 0)
            {
              last++;
            }
            line[last] = scaled;
            repeats = 0;
          }
          // A cancelling group left at the end becomes a one-pixel run at line[last] when a column
          // remains after it; otherwise it stays a single boundary.
          if (1 == repeats % 2)
          {
            if (trg.Width - 1 > line[last])
            {
              line[last + 1] = line[last] + 1;
              last++;
            }
          }
          line[last + 1] = trg.Width;
          line[last + 2] = trg.Width;
          line[last + 3] = trg.Width;
          line[0] = last + 4;
          trg.RowRuns[j] = PixelStorage.asv(line);
        }
      }
    }

    /// <summary>
    /// For each target pixel, finds the four source pixels around (xRatio * i, yRatio * j). It
    /// copies the value of the nearest one, where a fractional part below 0.5 picks the left or
    /// upper neighbour. No values are blended.
    /// </summary>
    private static void ZoomBilinear(RunLengthDib trg, RunLengthDib src)
    {
      double xRatio = src.Width / (double)trg.Width;
      double yRatio = src.Height/(double) trg.Height;
      var line = PixelStorage.b(trg.Width);
      // Source rows flagged by PixelStorage.b are read from blankRow instead.
      var blankRow = PixelStorage.asw(src.Width);
      for (int j = 0; j < trg.Height; j++)
      {
        double srcY = yRatio*j;
        int upperY = (int)srcY;
        var upperRow = src.RowRuns[upperY];
        if (PixelStorage.b(upperRow))
        {
          upperRow = blankRow;
        }
        int lowerY = Math.Min(upperY + 1, src.Height - 1);
        var lowerRow = src.RowRuns[lowerY];
        if (PixelStorage.b(lowerRow))
        {
          lowerRow = blankRow;
        }
        // outlineState is the next write index in line, and its parity is the value being emitted,
        // starting with foreground. A boundary is written at i whenever the chosen value differs.
        int outlineState = 1;
        int upperRun = 1;
        int lowerRun = 1;
        srcY -= upperY;
        for (int i = 0; i < trg.Width; i++)
        {
          double srcX = xRatio * i;
          int leftX = (int)srcX;
          // Source x never decreases along the row, so run indices only move forward; the parity
          // of a run index is the value of its pixel.
          while (leftX >= upperRow[upperRun])
          {
            upperRun++;
          }
          while (leftX >= lowerRow[lowerRun])
          {
            lowerRun++;
          }
          // The right and lower neighbours are clamped to the last column and row.
          int rightX = Math.Min(leftX + 1, src.Width - 1);
          int upperRightRun = upperRun;
          int lowerRightRun = lowerRun;
          while (rightX >= upperRow[upperRightRun])
          {
            upperRightRun++;
          }
          while (rightX >= lowerRow[lowerRightRun])
          {
            lowerRightRun++;
          }
          srcX -= leftX;
          int nearestRun = srcY < 0.5 ? srcX < 0.5 ? upperRun : upperRightRun : srcX < 0.5 ? lowerRun : lowerRightRun;
          if ((nearestRun & 1) != (outlineState & 1))
          {
            line[outlineState++] = i;
          }
        }
        line[outlineState++] = trg.Width;
        line[outlineState++] = trg.Width;
        line[outlineState++] = trg.Width;
        line[0] = outlineState;
        trg.RowRuns[j] = PixelStorage.asv(line);
      }
    }

    /// <summary>
    /// Uses the same neighbour lookup as ZoomBilinear, but a target pixel is foreground when at
    /// least two of its four neighbours are. A 2-2 tie therefore gives foreground.
    /// </summary>
    private static void ZoomAverage(RunLengthDib trg, RunLengthDib src)
    {
      double xRatio = src.Width / (double)trg.Width;
      double yRatio = src.Height/(double) trg.Height;
      var line = PixelStorage.b(trg.Width);
      var blankRow = PixelStorage.asw(src.Width);
      for (int j = 0; j < trg.Height; j++)
      {
        int upperY = (int) (yRatio*j);
        var upperRow = src.RowRuns[upperY];
        if (PixelStorage.b(upperRow))
        {
          upperRow = blankRow;
        }
        int lowerY = Math.Min(upperY + 1, src.Height - 1);
        var lowerRow = src.RowRuns[lowerY];
        if (PixelStorage.b(lowerRow))
        {
          lowerRow = blankRow;
        }
        int outlineState = 1;
        int upperRun = 1;
        int lowerRun = 1;
        for (int i = 0; i < trg.Width; i++)
        {
          int x = (int) (xRatio*i);
          while (x >= upperRow[upperRun])
          {
            upperRun++;
          }
          while (x >= lowerRow[lowerRun])
          {
            lowerRun++;
          }
          int rightX = Math.Min(x + 1, src.Width - 1);
          int upperRightRun = upperRun;
          int lowerRightRun = lowerRun;
          while (rightX >= upperRow[upperRightRun])
          {
            upperRightRun++;
          }
          while (rightX >= lowerRow[lowerRightRun])
          {
            lowerRightRun++;
          }
          int value;
          if (2 > (upperRun & 1) + (upperRightRun & 1) + (lowerRun & 1) + (lowerRightRun & 1))
          {
            value = 0;
          }
          else
          {
            value = 1;
          }
          if (value != (outlineState & 1))
          {
            line[outlineState++] = i;
          }
        }
        line[outlineState++] = trg.Width;
        line[outlineState++] = trg.Width;
        line[outlineState++] = trg.Width;
        line[0] = outlineState;
        trg.RowRuns[j] = PixelStorage.asv(line);
      }
    }

    /// <summary>
    /// Rounds halves down: 2.5 gives 2, 2.6 gives 3.
    /// </summary>
    private static int Round(double value)
    {
      double floor = Math.Floor(value);
      if (value - floor <= 0.5)
      {
        return (int) floor;
      }
      return (int) Math.Ceiling(value);
    }

    /// <summary>
    /// Picks source row Round(yRatio * j), clamped to the last row. Equal widths reuse the source
    /// row array, and larger widths scale every boundary with Round. Smaller widths group
    /// boundaries that land on one column and resolve each group against the source.
    /// </summary>
    private static void ZoomNearest(RunLengthDib trg, RunLengthDib src)
    {
      int trgWidth = trg.Width;
      int trgHeight = trg.Height;
      int srcWidth = src.Width;
      int srcHeight = src.Height;
      double xRatio1 = trgWidth/(double) srcWidth;
      double xRatio2 = srcWidth/(double) trgWidth;
      double yRatio = srcHeight/(double) trgHeight;
      int repeatStart = 0;
      int[] outline = null;
      var btl = PixelStorage.b(Math.Max(srcWidth, trgWidth) + 4);
      if (xRatio1 < 1)
      {
        outline = PixelStorage.b(srcWidth + 4);
      }
      for (int j = 0; j < trgHeight; j++)
      {
        int sj = Round(yRatio*j);
        if (sj > srcHeight - 1)
        {
          sj = srcHeight - 1;
        }
        var srcRow = src.RowRuns[sj];
        if (xRatio1 == 1.0)
        {
          // The same array is stored in both images.
          trg.RowRuns[j] = srcRow;
        }
        else
        {
          if (xRatio1 > 1.0)
          {
            btl[0] = srcRow[0];
            int k;
            for (k = 1; k < srcRow[0] - 3; k++)
            {
              btl[k] = Round(xRatio1 * srcRow[k]);
            }
            btl[k++] = trgWidth;
            btl[k++] = trgWidth;
            btl[k++] = trgWidth;
            btl[0] = k;

            trg.RowRuns[j] = PixelStorage.asv(btl);
          }
          else
          {
            int repeats = 0, last = 0;
            // Sentinel larger than any scaled boundary, so the first one never matches.
            outline[0] = 65535;
            int runsEnd = srcRow[0] - 3;
            for (int n = 1; n < runsEnd; n++)
            {
              int scaled = Round(xRatio1*srcRow[n]);
              // repeatStart is the source index of the first boundary in a group landing on one
              // target column; repeats counts the rest.
              if (scaled == outline[last])
              {
                if (repeats == 0)
                {
                  repeatStart = n - 1;
                }
                repeats++;
              }
              else if (repeats == 0)
              {
                // A scaled boundary equal to the target width is dropped and ends the row.
                if (scaled == trgWidth)
                {
                  break;
                }
                outline[++last] = scaled;
              }
              else
              {
                // Maps the group's column back to source column sourceEnd and finds m, the first
                // source boundary past it. Equal parity of repeatStart and m means the source
                // value is the same on both sides of the squeezed region.
                int sourceEnd = Round(xRatio2*outline[last]);
                int m;
                for (m = repeatStart; m <= runsEnd; m++)
                {
                  if (srcRow[m] > sourceEnd)
                  {
                    break;
                  }
                }
                int endParity = m % 2;
                int startParity = repeatStart % 2;
                // With equal parity, an odd-sized group (repeats even) has its boundary moved one
                // column right, and an even group is dropped. With unequal parity, an odd group is
                // kept as it is, and an even group becomes a one-pixel run.
                if (startParity == endParity)
                {
                  if (repeats % 2 == 0)
                  {
                    outline[last]++;
                    outline[++last] = scaled;
                  }
                  else
                  {
                    outline[last] = scaled;
                  }
                }
                else if (repeats % 2 == 0)
                {
                  outline[++last] = scaled;
                }
                else
                {
                  outline[last + 1] = outline[last] + 1;
                  last += 2;
                  outline[last] = scaled;
                }
                repeats = 0;
                // If the boundary just written equals the target width, it is taken back and the
                // row ends.
                if (scaled == trgWidth)
                {
                  last--;
                  break;
                }
              }
            }
            // A group still open at the row end is resolved the same way, without a following
            // boundary.
            if (repeats > 0)
            {
              int sourceEnd = Round(xRatio2*outline[last]);
              int m;
              for (m = repeatStart; m <= runsEnd; m++)
              {
                if (srcRow[m] > sourceEnd)
                {
                  break;
                }
              }
              int endParity = m % 2;
              int startParity = repeatStart % 2;
              if (startParity == endParity)
              {
                if (repeats % 2 == 0)
                {
                  outline[last]++;
                }
                else
                {
                  last--;
                }
              }
              else if (repeats % 2 == 1)
              {
                outline[last + 1] = outline[last] + 1;
                last++;
              }
            }
            // Copies outline backwards into the end of btl, skipping pairs of equal adjacent
            // boundaries because they cancel. The kept boundaries are then shifted to start at
            // index 1 and followed by three terminators.
            int write = last;
            int read = last;
            for (; read > 1; read--)
            {
              if (outline[read] == outline[read - 1])
              {
                read--;
              }
              else
              {
                btl[write--] = outline[read];
              }
            }
            if (read == 1)
            {
              btl[write--] = outline[1];
            }
            // Entry count: the last - write kept boundaries, plus entry 0 and the three
            // terminators.
            btl[0] = last - write + 4;
            for (read = 1; read <= last - write; read++)
            {
              btl[read] = btl[read + write];
            }
            btl[read++] = trgWidth;
            btl[read++] = trgWidth;
            btl[read] = trgWidth;

            trg.RowRuns[j] = PixelStorage.asv(btl);
          }
        }
      }
    }

    /// <summary>
    /// Builds a PaletteResampler over the full source and target bounds and passes it, with a
    /// streaming row accessor of trg, to ResampleEngine.a. The target takes InterpolationPalette
    /// only when the source has a palette.
    /// </summary>
    private static void ZoomSubstitute(ImGearDIB trg, RunLengthDib src,
                                       ImGearInterpolationOptions options)
    {
      var convOptions = (PaletteResampler) Resampler.Create(src, options, IGResampleModes.NONE);
      var src1Rect = src.GetBounds();
      var dst1Rect = trg.GetBounds();
      convOptions.Update(src1Rect, dst1Rect, dst1Rect, options);

      ResampleEngine.a(RowAccessor.CreateStreamingRowAccessor(trg), convOptions);
      if (src.Palette != null)
        trg.Palette = convOptions.InterpolationPalette;
    }

    /// <summary>
    /// Throws IP_FUNCTION_NOT_APPLICABLE_TO_DIB when average or bilinear would shrink either
    /// dimension. It also throws when grayscale, preserve-black or preserve-white would enlarge
    /// either one; other options pass.
    /// </summary>
    private static void CheckParamsValid(RunLengthDib srcDIB,
                                         int width,
                                         int height,
                                         ImGearInterpolationOptions options)
    {
      if (options as ImGearAverageInterpolationOptions != null ||
          options as ImGearBilinearInterpolationOptions != null)
      {
        if (width < srcDIB.Width || height < srcDIB.Height)
        {
          ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB,
                                    "Specified interpolation not applicable for shrinking.",
                                    (int) options.yy);
        }
      }
      if (options as ImGearGrayScaleInterpolationOptions != null ||
          options as ImGearPreserveBlackInterpolationOptions != null ||
          options as ImGearPreserveWhiteInterpolationOptions != null)
      {
        if (width > srcDIB.Width || height > srcDIB.Height)
        {
          ImGearException.ThrowError(ImGearErrorCodes.IP_FUNCTION_NOT_APPLICABLE_TO_DIB,
                                    "Specified interpolation not applicable for enlargement.",
                                    (int) options.yy);
        }
      }
    }
  }
}
