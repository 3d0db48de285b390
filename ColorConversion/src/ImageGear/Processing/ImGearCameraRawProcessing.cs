/*
 * Exposes camera raw colour processing as static calls. The matrix and white-point methods check
 * the first colour matrix, then build an IGDCRawColorMatrixBuilder from both matrices and
 * illuminants for a single calculation. The LUT methods pass straight through to LutBuilder.
 * SubtractBlackLevel removes black-level offsets from a page's 16-bit samples in place.
 */
using System.Security;

using ImageGear.Core;
using ColorConversion;


namespace ImageGear.Processing {
public sealed class ImGearCameraRawProcessing {

private ImGearCameraRawProcessing() {
                 // DO NOT CALL
}

/// <summary>
/// Only the first matrix is checked for null; the second matrix and both illuminants are handed on
/// as given. A new builder is made for each call, so no state carries between calls.
/// </summary>
public static double[,] CalculateCameraToRGBMatrix(double[,] colorMatrix1, ImGearIlluminant illuminant1, double[,] colorMatrix2, ImGearIlluminant illuminant2, ImGearDoublePoint whitePoint) {

             if (colorMatrix1 == null) {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
             }

             IGDCRawColorMatrixBuilder converter;
                converter = new IGDCRawColorMatrixBuilder(colorMatrix1, illuminant1, colorMatrix2, illuminant2);

                return converter.CalculateConversionMatrix(whitePoint);
}

public static double[,] CalculateCameraToRGBMatrix(IGDoubleMatrix colorMatrix1, ImGearIlluminant illuminant1, IGDoubleMatrix colorMatrix2, ImGearIlluminant illuminant2, ImGearDoublePoint whitePoint) {

             if (colorMatrix1 == null) {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
             }

             IGDCRawColorMatrixBuilder converter;
                converter = new IGDCRawColorMatrixBuilder(colorMatrix1, illuminant1, colorMatrix2, illuminant2);

                return converter.CalculateConversionMatrix(whitePoint);
}

public static ImGearDoublePoint CalculateWhitePoint(double[,] colorMatrix1, ImGearIlluminant illuminant1, double[,] colorMatrix2, ImGearIlluminant illuminant2, double[] neutralColor) {

             if (colorMatrix1 == null) {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
             }

             IGDCRawColorMatrixBuilder converter;
                converter = new IGDCRawColorMatrixBuilder(colorMatrix1, illuminant1, colorMatrix2, illuminant2);

                return converter.CalculateWhitePoint(neutralColor);
}

public static ImGearDoublePoint CalculateWhitePoint(IGDoubleMatrix colorMatrix1, ImGearIlluminant illuminant1, IGDoubleMatrix colorMatrix2, ImGearIlluminant illuminant2, double[] neutralColor) {

             if (colorMatrix1 == null) {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE);
             }

             IGDCRawColorMatrixBuilder converter;
                converter = new IGDCRawColorMatrixBuilder(colorMatrix1, illuminant1, colorMatrix2, illuminant2);

                return converter.CalculateWhitePoint(neutralColor);
}

public static ImGearLUT BuildToneLUT(int channelDepth, double shadows, double exposure) {
                return LutBuilder.b(channelDepth, shadows, exposure);
}

internal static ImGearLUT BuildExposureLUT(int channelDepth, double exposure) {
                return LutBuilder.a(channelDepth, exposure);
}

internal static ImGearLUT BuildShadowExposureLUT(int channelDepth, double shadows, double exposure) {
                return LutBuilder.a(channelDepth, shadows, exposure);
}

public static ImGearLUT BuildSRGBGammaLUT(int channelDepth) {
                return LutBuilder.a(channelDepth);
}

/// <summary>
/// Treats the raster as short[] and uses the offset of row 1 as the row stride in elements, so row
/// r starts at stride * r. Nothing is done unless a pattern is present, because the delta steps run
/// inside that branch.
/// </summary>
internal static void SubtractBlackLevel(ImGearRasterPage page, ImGearBlackLevel blackLevel, ImGearRectangle area) {

             ImGearArrayRef raster;
                raster = page.DIB.GetRaster(1);

             short[] pixels;
                pixels = (short[]) raster.Content;

             int stride;
                stride = raster.Offset;

             if (blackLevel.Pattern != null) {
                                int patternHeight;
                patternHeight = blackLevel.Pattern.GetLength(0);

                int patternWidth;
                patternWidth = blackLevel.Pattern.GetLength(1);

                int height;
                // The pattern is applied in whole tiles only: with Height 11 and a 2-row pattern,
                // height becomes 10 and the last row is skipped. Width is trimmed the same way.
                height = page.DIB.Height - (page.DIB.Height % patternHeight);

                int width;
                width = page.DIB.Width - (page.DIB.Width % patternWidth);

                int row;
                row = 0;

                while (row < height) {

                   int column;
                               column = 0;

                   while (column < width) {

                      for (int patternRow = 0; patternRow < patternHeight; patternRow++) {

                         for (int patternColumn = 0; patternColumn < patternWidth; patternColumn++) {

                                ushort value;
                                // Samples and levels are read as unsigned, so values above 32767
                                // are handled. The difference stops at 0: 100 - 64 gives 36, and
                                // 50 - 64 gives 0.
                                value = (ushort) pixels[((stride * (row + patternRow)) + column) + patternColumn];

                            ushort level;
                            level = (ushort) blackLevel.Pattern[patternRow, patternColumn];

                            pixels[(stride * (row + patternRow)) + column + patternColumn] = (short) (value > level ? value - level : 0);
                         }
                      }

                      column += patternWidth;
                   }

                   row += patternHeight;
                }
                
                // DeltaV holds one value per row: for each column below width, row area.Top + k
                // loses DeltaV[k].
                if (blackLevel.DeltaV != null) {

                   for (int deltaColumn = 0; deltaColumn < width; deltaColumn++) {

                               int verticalIndex;
                      verticalIndex = deltaColumn + (stride * area.Top);

                      int deltaRow;
                                  deltaRow = 0;

                      while (deltaRow < blackLevel.DeltaV.GetLength(0)) {

                                     // The sample is read as unsigned, like the pattern step above;
                                     // the delta keeps its sign.
                                     pixels[verticalIndex] = (ushort) pixels[verticalIndex] > blackLevel.DeltaV[deltaRow] ? (short) ((ushort) pixels[verticalIndex] - blackLevel.DeltaV[deltaRow]) : (short) 0;

                         deltaRow++;
                         verticalIndex += stride;
                      }
                   }
                }
                
                // DeltaH holds one value per column: in each row below height, column area.Left +
                // k loses DeltaH[k], clamped at 0 as above.
                if (blackLevel.DeltaH != null) {

                   for (int rowIndex = 0; rowIndex < height; rowIndex++) {

                               int horizontalIndex;
                      horizontalIndex = stride * rowIndex + area.Left;

                      int deltaIndex;
                                  deltaIndex = 0;

                      while (deltaIndex < blackLevel.DeltaH.GetLength(0)) {

                                     pixels[horizontalIndex] = (ushort) pixels[horizontalIndex] > blackLevel.DeltaH[deltaIndex] ? (short) ((ushort) pixels[horizontalIndex] - blackLevel.DeltaH[deltaIndex]) : (short) 0;

                                  deltaIndex++;
                                  horizontalIndex++;
                      }
                   }
                }
             }
}

}

}
