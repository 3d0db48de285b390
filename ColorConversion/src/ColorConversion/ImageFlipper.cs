/*
 * Mirrors the pixels of an ArrayDIB in place, either top to bottom or left to right. Flip picks
 * the direction. The vertical path swaps whole rows through a one-row buffer. The horizontal path
 * finds each row by its raster offset and hands it to MirrorRow, which swaps pixels from both ends
 * toward the middle.
 */
using System;
using App.Metadata;

namespace ColorConversion {

internal sealed class ImageFlipper {

/// <summary>
/// Any mode other than FLIP_HORIZONTAL takes the vertical path.
/// </summary>
public static void Flip(ArrayDIB dib, ImageGear.Core.ImGearFlipModes mode) {

                if (mode == ImageGear.Core.ImGearFlipModes.FLIP_HORIZONTAL) {
                    FlipHorizontal(dib);
                } else {
                    FlipVertical(dib);
                }
}

public static void FlipVertical(ArrayDIB dib) {

             System.Array pixels;
                pixels = dib.GetImage().Content;
                dib.GetRowStride();

             System.Array rowBuffer;
                // Created with the pixel array's own element type so Array.Copy moves elements
                // without conversion. It holds Width * ChannelCount elements, which is one row
                // without padding.
                rowBuffer = Array.CreateInstance(pixels.GetType().GetElementType(), dib.Width * dib.ChannelCount);

             int row;
                row = 0;

             // Only the top half is visited, each row swapping with its mirror: with Height 5,
             // rows 0 and 4 swap, then rows 1 and 3, and row 2 stays. The top row goes to the
             // buffer, the bottom row is copied over it, then the buffer goes into the bottom row;
             // the buffer keeps the top row from being lost.
             while (row < dib.Height / 2) {

                         int topOffset = dib.GetRaster(row).Offset;
                         int bottomOffset = dib.GetRaster(dib.Height - row - 1).Offset;

                         Array.Copy(pixels, topOffset, rowBuffer, 0, rowBuffer.Length);
                         Array.Copy(pixels, bottomOffset, pixels, topOffset, rowBuffer.Length);
                         Array.Copy(rowBuffer, 0, pixels, bottomOffset, rowBuffer.Length);
                   row++;
             }
    }

public static void FlipHorizontal(ArrayDIB dib) {

             int stride;
             int height;
             int width;

             System.Array pixels;
                pixels = dib.GetImage().Content;

                stride = dib.GetRowStride();

                height = dib.Height;
                width = dib.Width;

             int row;
                row = 0;

             int offset;
                offset = 0;

             while (row < height) {

                    // Rows are found by their raster offset, so padding at the end of a row is never touched.
                    offset = dib.GetRaster(row).Offset;
                    MirrorRow(pixels, offset, width, dib.ChannelCount, dib.BitsPerChannel);

                   offset +=  stride;
                   row++;
             }
}

/// <summary>
/// left steps one element at a time. right marks the first channel of the rightmost pixel not yet
/// swapped and moves back one whole pixel after each swap, so channel order inside each pixel is
/// kept. Example: start 0, width 5 and 3 channels give right 12 and middle 6; pixels 0 and 4 trade
/// places, then 1 and 3, and pixel 2 stays.
/// </summary>
private static void MirrorRow(System.Array pixels, int start, int width, int channels, int bitsPerChannel) {

             int left;
             int right;
             int middle;
             int channel;

             left = start;
             right = start + (channels * (width - 1));
             middle = start + (channels * (width / 2));

             // The array is cast to byte[], short[] or int[] by depth, so it must have that
             // element type or the cast throws. Any other depth leaves the row unchanged.
             switch (bitsPerChannel) {
                case  8 :
                      {

                byte[] bytes;
                bytes = (byte[]) pixels;

                byte byteValue;

                while (left < middle) {
                             channel = 0;

                             while (channel < channels) {
                                byteValue = bytes[left];

                                bytes[left++] = bytes[right + channel];
                                bytes[right + channel] = byteValue;

                                channel++;
                             }

                             right -= channels;
                }
                      }

                       break;
                case  16 :
                       {

                short[] shorts;
                shorts = (short[]) pixels;

                short shortValue;

                while (left < middle) {
                             channel = 0;

                             while (channel < channels) {
                                shortValue = shorts[left];

                                shorts[left++] = shorts[right + channel];
                                shorts[right + channel] = shortValue;

                                channel++;
                             }

                             right -= channels;
                }
                       }
                       break;
                case  32 :
                      {

                int[] ints;
                ints = (int[]) pixels;

                int intValue;

                while (left < middle) {
                             channel = 0;

                             while (channel < channels) {
                                intValue = ints[left];

                                ints[left++] = ints[right + channel];
                                ints[right + channel] = intValue;

                                channel++;
                             }

                             right -= channels;
                }
                      }
                       break;
          }
    }
}
}
