/*
 * Stretches the contrast of an 8-bit single-channel grayscale area in place. Each pixel whose
 * whole odd-sized window fits inside the area is pushed away from its window mean, by a gain that
 * grows as the window's standard deviation shrinks. A border half a window wide keeps its values.
 * CopyBorder seeds a float result buffer with that border, the main loop fills the interior, and
 * ClampToBytes turns the result back into bytes before the pixel copy is written over the area.
 */
using System;
using ImageGear.Core;

namespace ColorConversion
{
  internal class LocalContrastFilter
  {
    /// <summary>
    /// Returns the same dib it was given, changed only inside the area. It throws through
    /// ImGearException for a non-8-bit-gray image, a scale outside [0, 1], a minDeviation of zero
    /// or less, an even window dimension, or a window larger than the area.
    /// </summary>
    public static ImGearDIB ApplyLocalContrastStretch( ImGearDIB dib, int windowWidth, int windowHeight, double scale, double minDeviation, IImGearRectangle rectangle )
    {
      if( !IsEightBitGray( dib ) )
      {
        ImGearException.ThrowError(ImGearErrorCodes.REQUIRE_8BIT_GRAYSCALE_1CHANNEL);
      }

      if( scale < 0.0 || scale > 1.0 )
      {
        string scaleMessage = "Scaling Factor (" + scale.ToString( "#0.###" ) + ") is outside of the valid range [0, 1]";
        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, scaleMessage);
      }

      if( minDeviation <= 0.0 )
      {
        string deviationMessage = "Minimum allowed standard deviation (" + minDeviation.ToString( "#0.###" ) + ") must be great than 0";
        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, deviationMessage);
      }

      if( windowWidth % 2 == 0 || windowHeight % 2 == 0 )
      {
        string windowMessage = "Both dimensions of the neighborhood window (" + windowWidth.ToString() + ", " + windowHeight.ToString() + ") need to be odd!";
        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, windowMessage );
      }

      ImGearRectangle area = RectangleHelper.ResolveRectangle( dib, rectangle );
      // This check keeps horizontalSteps at zero or more and verticalSteps at one or more, so
      // every row has at least one window position.
      if( windowWidth > area.Width || windowHeight > area.Height )
      {
        ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "The neighborhood window is too large!" );
      }

      int width = area.Width;
      int height = area.Height;
      int pixelCount = width * height;
      int windowSize = windowWidth * windowHeight;
      // Each row of windows has horizontalSteps + 1 positions. For width 10 and windowWidth 3 that
      // gives 8 windows centered on columns 1 to 8, while columns 0 and 9 keep what CopyBorder put
      // there.
      int horizontalSteps = width - windowWidth;
      int verticalSteps = height - windowHeight + 1;
      int sourceOffset = 0;
      int targetOffset = 0;
      int halfWidth = windowWidth / 2;
      int halfHeight = windowHeight / 2;
      float[] result = new float[ pixelCount ];
      float[] neighborhood = new float[ windowSize ];
      neighborhood.Initialize();

      ImGearPixelArray pixels = dib.GetAreaCopy( area.Left, area.Bottom, area.Right, area.Top );
      byte[] data = ( byte[] )( object )pixels.Data;
      // The loop below writes only window centers, so the border entries of result come only from
      // this call.
      CopyBorder( dib, windowWidth, windowHeight, data, result, area );

      float sum = 0f;
      for ( int index = 0; index < pixelCount; index++ )
      {
        sum += data[ index ];
      }

      float globalMean = sum / pixelCount;

      float sumOfSquares, value, mean, variance, deviation, gain, stretched;
      // Each row first handles the window at the left edge, then slides it right one column at a
      // time. sourceOffset and targetOffset count those positions and go back to zero before the
      // next row.
      for ( int row = 0; row < verticalSteps; row++ )
      {
        for ( int wy = 0; wy < windowHeight; wy++ )
        {
          for ( int wx = 0; wx < windowWidth; wx++ )
          {
            neighborhood[ wy * windowWidth + wx ] = data[ width * ( row + wy ) + wx ];
          }
        }
        sum = 0f;
        sumOfSquares = 0f;
        for ( int index = 0; index < windowSize; index++ )
        {
          value = neighborhood[ index ];
          sum += value;
          sumOfSquares += value * value;
        }
        mean = sum / windowSize;
        variance = sumOfSquares / windowSize - mean * mean;
        deviation = ( float )Math.Sqrt( ( double )variance );

        // Flat regions use minDeviation, which is positive, as their floor, so the gain stays
        // finite.
        if( deviation < minDeviation )
        {
          gain = ( float )( scale * globalMean / minDeviation );
        }
        else
        {
          gain = ( float )scale * globalMean / deviation;
        }
        // The center pixel moves away from the window mean by gain times its distance from it.
        // With scale 0.5, globalMean 100 and deviation 25 the gain is 2, so a center of 120 in a
        // window with mean 110 becomes 2 * 10 + 110 = 130.
        stretched = gain * ( data[ width * ( row + halfHeight ) + halfWidth + sourceOffset++ ] - mean ) + mean;
        result[ width * ( row + halfHeight ) + halfWidth + targetOffset++ ] = stretched;

        for ( int column = 0; column < horizontalSteps; column++ )
        {
          for ( int wy = 0; wy < windowHeight; wy++ )
          {
            for ( int wx = 0; wx < windowWidth; wx++ )
            {
              // The window's left edge is at column + 1, one column right of the previous
              // position, which matches the offset that sourceOffset has reached.
              neighborhood[ wx + wy * windowWidth ] = data[ wx + wy * width + column + row * width + 1 ];
            }
          }
          sum = 0f;
          sumOfSquares = 0f;
          for ( int index = 0; index < windowSize; index++ )
          {
            value = neighborhood[ index ];
            sum += value;
            sumOfSquares += value * value;
          }
          mean = sum / windowSize;
          variance = sumOfSquares / windowSize - mean * mean;
          deviation = ( float )Math.Sqrt( ( double )variance );

          if( deviation < minDeviation )
          {
            gain = ( float )( scale * globalMean / minDeviation );
          }
          else
          {
            gain = ( float )scale * globalMean / deviation;
          }
          stretched = gain * ( data[ width * ( row + halfHeight ) + halfWidth + sourceOffset++ ] - mean ) + mean;
          result[ width * ( row + halfHeight ) + halfWidth + targetOffset++ ] = stretched;
        }
        sourceOffset = 0;
        targetOffset = 0;
      }

      // Values are clamped to the range 0 to 2^bitsPerChannel - 1, which is 255 for 8 bits. They
      // are written into data, the array taken from pixels.Data, before pixels is written over the
      // area.
      ClampToBytes( dib.BitsPerChannel, data, result );
      dib.UpdateAreaFrom( area.Left, area.Bottom, area.Right, area.Top, pixels );

      return dib;
    }

    /// <summary>
    /// Copies the top and bottom halfHeight rows across the full width, then the left and right
    /// halfWidth columns of the rows between them. For a 3x3 window that is one pixel on each side.
    /// </summary>
    private static void CopyBorder( ImGearDIB dib, int windowWidth, int windowHeight, byte[] source, float[] target, IImGearRectangle area )
    {
      int width = area.Width;
      int height = area.Height;
      int halfWidth = windowWidth / 2;
      int halfHeight = windowHeight / 2;
      target.Initialize();
      int index;
      for ( int row = 0; row < halfHeight; row++ )
      {
        for ( int column = 0; column < width; column++ )
        {
          index = width * row + column;
          target[ index ] = source[ index ];
          index = width * ( height - halfHeight + row ) + column;
          target[ index ] = source[ index ];
        }
      }
      for ( int row = halfHeight; row < height - halfHeight; row++ )
      {
        for ( int column = 0; column < halfWidth; column++ )
        {
          index = width * row + column;
          target[ index ] = source[ index ];
          index = width * row + ( width - halfWidth ) + column;
          target[ index ] = source[ index ];
        }
      }
    }

    private static void ClampToBytes( int bitsPerChannel, byte[] target, float[] values )
    {
      float maximum = ( 1 << bitsPerChannel ) - 1f;
      float minimum = 0f;
      // Both arrays must hold one value per pixel of the area, and a mismatch throws before
      // anything is written.
      if( target.Length != values.Length )
      {
        ImGearException.ThrowError(ImGearErrorCodes.INVALID_IMAGE_DIMENSIONS);
      }
      float value;
      for ( int index = 0; index < values.Length; index++ )
      {
        value = values[ index ];
        if( value > maximum )
        {
          value = maximum;
        }
        else if( value < minimum )
        {
          value = minimum;
        }
        // The cast drops the fractional part, so 130.7 becomes 130.
        target[ index ] = ( byte )value;
      }
    }

    /// <summary>
    /// True only when the color space is grayscale, there is one channel and the bit depth is 8.
    /// </summary>
    public static bool IsEightBitGray( ImGearDIB dib )
    {
      ImGearColorSpace colorSpace = dib.ColorSpace;
      int channelCount = dib.ChannelCount;
      int bitDepth = dib.BitDepth;
      if( !( colorSpace.Value == ImGearColorSpaceIDs.Grayscale && channelCount == 1 && bitDepth == 8 ) )
      {
        return false;
      }
      return true;
    }
  }

}
