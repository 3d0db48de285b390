/*
 * Adjusts the pixels inside a rectangle of an array image in place. For each pixel it takes the
 * mean of the colour channels and scales each channel's distance from that mean by the saturation.
 * It then applies image contrast, pulls marked columns toward the maximum by the line contrast,
 * adds one Gaussian noise sample plus a per-channel background level, and clamps to the channel
 * range. Factors are fixed point with 256 standing for 1.0. CMYK rows go through a temporary
 * three-channel row.
 */
using App.Metadata;
using System;
using ImageGear.Core;
using BagOperations;

namespace App.Imaging
{
///<summary>
///@implements ("Diffusion kernel.Saturate")
///@implements ("Diffusion kernel.AmbientDiffusion")
///@implements ("Diffusion kernel.ImageContrast")
///@implements ("Diffusion kernel.LineContrast")
///@implements ("Diffusion kernel.MotionDensity")
///@implements ("Diffusion kernel.Background colour")
///@implements ("Diffusion kernel.ApplyInRectangle")
///</summary>
internal class NoiseEffect : ColorConversion.SourceRegion
   {
   /// <summary>
   /// Gaussian noise values built like GaussianNoiseTable but in channel units; it holds a single 0
   /// when the deviation is negligible.
   /// </summary>
   int[] noiseTable;
   /// <summary>
   /// Flags the columns that receive the line contrast, indexed by column number.
   /// </summary>
   bool[] lineMask;
   int saturationFactor;
   int contrastFactor;
   int lineContrastFactor;
   ArrayDIB dibSource;
   int[] background = new int[3];
   Random random;
   /// <summary>
   /// maxLevel is 2^depth - 1, halved for signed data with minLevel as its negative, otherwise
   /// minLevel is 0. maxValue and minValue are int copies used by the narrower pixel types.
   /// </summary>
   int maxValue, minValue;
   Int64 maxLevel, minLevel;

   //--------------------------------------------------------------
   public NoiseEffect(ImGearDIB dib, Double saturation, Double deviation, Double imageContrast, Double lineContrast,
             int lineDensity, Double[] rgbBkcolor, IImGearRectangle rect) : base(dib, rect)
      {
      this.dibSource = (ArrayDIB)dib;
      if(deviation < 0.0)
         { deviation = 0.0; }
      // Fixed point with 8 fractional bits: 1.0 becomes 256 and 0.5 becomes 128, so (d * 256) >> 8
      // leaves d unchanged, and fractions below 1/256 are lost.
      this.saturationFactor = (int)(saturation * 256.0);
      this.contrastFactor = (int)(imageContrast * 256.0);
      this.lineContrastFactor = (int)(lineContrast * 256.0);
      // For 8 bits this gives 255 unsigned, or 127 signed with minLevel -127. The Int64 shift
      // keeps 2^32 - 1 representable for 32-bit data.
      this.maxLevel = ((Int64)1 << this.dibSource.ChannelDepths[0]) - 1;
      if(this.dibSource.Signed)
         {
         this.maxLevel /= 2;
         this.minLevel = -this.maxLevel;
         }
      else
         { this.minLevel = 0; }

      if(deviation * deviation > 0.000000000001)
         {
         // Deviation is given per 256 levels and scaled to the channel range: 10 becomes about
         // 9.96 on 8-bit data and about 2560 on 16-bit data.
         deviation = deviation * this.maxLevel / 256.0;
         this.noiseTable = new int[1025];
         Double norm = System.Math.Sqrt(2 * System.Math.PI) * deviation;
         Double step = 1.0 / norm / (this.noiseTable.Length / 2 + 1);
         Double level = step;
         
         for(int index = 0; index < this.noiseTable.Length / 2; index++)
            {
            this.noiseTable[index] = (int)(System.Math.Sqrt(-2.0 * deviation * deviation * System.Math.Log(
                                norm * level)) + 0.5);
            this.noiseTable[this.noiseTable.Length - 1 - index] = - this.noiseTable[index];
            level += step;
            }
         this.noiseTable[this.noiseTable.Length / 2] = 0;
         }
      else
         {	
         this.noiseTable = new int[1];
         }
      
      this.random = new Random();
      this.lineMask = new bool[base.Width];

      // Only three background entries are read, each a fraction of the maximum level; 0.1 on 8-bit
      // data adds 25 to that channel.
      this.background[0] = (int)(rgbBkcolor[0] * this.maxLevel);
      this.background[1] = (int)(rgbBkcolor[1] * this.maxLevel);
      this.background[2] = (int)(rgbBkcolor[2] * this.maxLevel);

      this.maxValue = (int)this.maxLevel;
      this.minValue = (int)this.minLevel;
      if(lineDensity > 0)
         {
         // Turns the density into a column spacing of at least 1: width 1000 and density 50 give
         // spacing 20, so gaps fall between 1 and 20 columns. A zero or negative density marks no
         // columns.
         lineDensity = dibSource.Width / lineDensity;
         if(lineDensity < 1)
            { lineDensity = 1; }
         for(int column = 0; ; )
            {
            // Steps forward by a random gap from 1 up to the spacing, so the loop always ends once
            // column passes base.Right.
            column += this.random.Next() % (this.random.Next() % lineDensity + 1) + 1;
            if(column > base.Right)
               { break; }
            this.lineMask[column] = true;
            }
         }
      }

   //--------------------------------------------------------------
   void ApplyEffect()
      {
      // 1. Precompute some variables that are channel
      // independent for the background.
      int row;
      int bitsPerChannel = this.dibSource.BitsPerChannel;
      bool isSigned = this.dibSource.Signed;
      // Masking with ColorMask keeps only the family part of the colour space value for the CMYK
      // test.
      ImGearColorSpaceIDs family = this.dibSource.ColorSpace.Value & ImGearColorSpaceIDs.ColorMask;
      byte[] bytePixels = null;
      ushort[] wordPixels = null;
      int colorChannels;
      int offset;

      // CMYK data is unpacked into a temporary 3-channel RGB row, processed and packed back.
      if(family == ImGearColorSpaceIDs.CMYK)
         {
         // 16-bit CMYK uses a ushort row and any other depth a byte row. Either row holds three
         // channels per pixel across the rectangle width.
         if(this.dibSource.BitsPerChannel == 16)
            { wordPixels = new ushort[base.Width * 3]; }
         else
            { bytePixels = new byte[base.Width * 3]; }
         colorChannels = 3;
         } 
      else
         {
         bytePixels = null;
         // Only the colour channels are processed. ChannelCount is still passed as the stride, so
         // any further channels are stepped over unchanged.
         colorChannels = this.dibSource.ColorSpace.ColorChannelCount;
         }

      for(row = base.Top; row <= base.Bottom; row++)
         {
         // Element offset of the rectangle's first pixel in this row.
         offset = dibSource.GetRowOffset(row) + base.Left * dibSource.ChannelCount;
         
         if(bytePixels != null)
            {
            // The inverter fills the temporary row from the CMYK pixels. The row is processed with
            // offset 0 and stride 3, and ConvertRowsToCmyk then writes it back over the same
            // pixels.
            ColorConversion.ByteInverter.InvertRowsWithAlpha((byte[])dibSource.Pixels, offset, bytePixels, dibSource.ChannelCount, base.Width);
            ProcessPixels(bytePixels, 0, colorChannels, colorChannels);
            ColorConversion.ByteInverter.ConvertRowsToCmyk(bytePixels, (byte[])dibSource.Pixels, offset, dibSource.ChannelCount, base.Width);
            }
         else if(wordPixels != null)
            {
            ColorConversion.UShortInverter.InvertUShortRowsWithAlpha((ushort[])dibSource.Pixels, offset, wordPixels, dibSource.ChannelCount, base.Width);
            ProcessPixels(wordPixels, 0, colorChannels, colorChannels);
            ColorConversion.UShortInverter.ConvertUShortRowsToCmyk(wordPixels, (ushort[])dibSource.Pixels, offset, dibSource.ChannelCount, base.Width);
            }
         else
            {
            // The pixel array is cast to the type matching depth and signedness; any depth other
            // than 8, 16 or 32 leaves the row unchanged.
            switch(bitsPerChannel)
               {
               case 8:
                  {
                  if(isSigned)
                     { 
                     this.ProcessPixels((sbyte[])dibSource.Pixels, offset, colorChannels, dibSource.ChannelCount);
                     break;
                     }
                  this.ProcessPixels((byte[])dibSource.Pixels, offset, colorChannels, dibSource.ChannelCount);
                  break;
                  }
               case 16:
                  {
                  if(isSigned)
                     {
                     this.ProcessPixels((short[])dibSource.Pixels, offset, colorChannels, dibSource.ChannelCount);
                     break;
                     }
                  this.ProcessPixels((ushort[])dibSource.Pixels, offset, colorChannels, dibSource.ChannelCount);
                  break;
                  }
               case 32:
                  {
                  if(isSigned)
                     {
                     this.ProcessPixels((int[])dibSource.Pixels, offset, colorChannels, dibSource.ChannelCount);
                     break;
                     }
                  this.ProcessPixels((uint[])dibSource.Pixels, offset, colorChannels, dibSource.ChannelCount);
                  break;
                  }
               }
            }
         }
      }

   //--------------------------------------------- SBYTE
   void ProcessPixels(sbyte[] pixels, int offset, int channels, int stride)
      {
      int channel, column;
      int noise = 0;
      int tableSize = this.noiseTable.Length;
      // The line blend (lineLevel + lineWeight * value) >> 8 mixes the value toward maxValue by
      // lineContrastFactor/256; factor 256 gives maxValue and 0 leaves the value as it is.
      int lineLevel = lineContrastFactor * maxValue;
      int lineWeight = 256 - lineContrastFactor;

      for(column = base.Left; column <= base.Right; column++)
         {
         // One noise sample is drawn per pixel and added to every channel of that pixel.
         noise = this.noiseTable[this.random.Next(tableSize)];

         int mean = 0;
         for(channel = 0; channel < channels; channel++)
            { mean += pixels[offset + channel]; }
         // Integer division truncates toward zero: channels 10, 20 and 31 give a mean of 20.
         mean /= channels;

         for(channel = 0; channel < channels; channel++)
            {
            // Saturation scales the distance from the mean: factor 0 puts every channel at the
            // mean, 256 keeps the pixel, and 512 doubles the spread.
            int value = mean + ((pixels[offset + channel] - mean) * this.saturationFactor >> 8);
            // For signed data, contrast scales around 0, the middle of the signed range, so there
            // is no offset term as in the unsigned versions.
            value = (this.contrastFactor * value) >> 8;
            if(this.lineMask[column])
               { value = (lineLevel + lineWeight * value) >> 8; }
            value += noise + background[channel];
            // Clamps to [minValue, maxValue] before narrowing to sbyte.
            if(value < minValue)
               { pixels[offset + channel] = (sbyte)minValue; }
            else if(value > maxValue)
               { pixels[offset + channel] = (sbyte)maxValue; }
            else
               { pixels[offset + channel] = (sbyte)value; }
            }

         offset += stride;
         }
      }
   //--------------------------------------------- BYTE
   void ProcessPixels(byte[] pixels, int offset, int channels, int stride)
      {
      int channel, column;
      // contrastOffset makes contrast pivot on maxValue/2. With factor 512 on 8-bit data it is
      // -32640, so 200 becomes 272 and clamps to 255, 100 becomes 72, and 127 becomes 126.
      int contrastOffset = ((256 - this.contrastFactor) * maxValue) / 2;

      int noise = 0;
      int tableSize = this.noiseTable.Length;
      int lineLevel = lineContrastFactor * maxValue;
      int lineWeight = 256 - lineContrastFactor;

      for(column = base.Left; column <= base.Right; column++)
         {
         noise = this.noiseTable[this.random.Next(tableSize)];

         int mean = 0;
         for(channel = 0; channel < channels; channel++)
            { mean += pixels[offset + channel] ; }
         mean /= channels;

         for(channel = 0; channel < channels; channel++)
            {
            int value = mean + (((pixels[offset + channel] - mean)) * this.saturationFactor >> 8);
            value = (contrastOffset + this.contrastFactor * value) >> 8;
            // Line contrast 0.5 (128) on 8-bit data turns 100 into (128*255 + 128*100) >> 8 = 177.
            if(lineMask[column])
               { value = (lineLevel + lineWeight * value) >> 8; }
            value += noise + background[channel];
            // Unsigned data clamps to [0, maxValue].
            if(value < 0)
               { pixels[offset + channel] = 0; }
            else
            if(value > maxValue)
               { pixels[offset + channel] = (byte)maxValue; }
            else
               { pixels[offset + channel] = (byte)value; }
            }

         offset += stride;
         }
      }
   //------------------------------- SHORT INT 16
   void ProcessPixels(short[] pixels, int offset, int channels, int stride)
      {
      int channel, column;
      int noise = 0;
      int tableSize = this.noiseTable.Length;
      int lineLevel = lineContrastFactor * maxValue;
      int lineWeight = 256 - lineContrastFactor;

      for(column = base.Left; column <= base.Right; column++)
         {
         noise = this.noiseTable[this.random.Next(tableSize)];

         int mean = 0;
         for(channel = 0; channel < channels; channel++)
            { mean += pixels[offset + channel]; }
         mean /= channels;

         for(channel = 0; channel < channels; channel++)
            {
            int value = mean + ((pixels[offset + channel] - mean) * this.saturationFactor >> 8);
            value = (this.contrastFactor * value) >> 8;
            if(this.lineMask[column])
               { value = (lineLevel + lineWeight * value) >> 8; }
            value += noise + background[channel];
            if(value < minValue)
               { pixels[offset + channel] = (short)minValue; }
            else
            if(value > maxValue)
               { pixels[offset + channel] = (short)maxValue; }
            else
               { pixels[offset + channel] = (short)value; }
            }
            
         offset += stride;
         }
      }
   //---------------------------------USHORT
   void ProcessPixels(ushort[] pixels, int offset, int channels, int stride)
      {
      int channel, column;
      int contrastOffset = ((256 - this.contrastFactor) * maxValue) / 2;

      int noise = 0;
      int tableSize = this.noiseTable.Length;
      int lineLevel = lineContrastFactor * maxValue;
      int lineWeight = 256 - lineContrastFactor;

      for(column = base.Left; column <= base.Right; column++)
         {
         noise = this.noiseTable[this.random.Next(tableSize)];

         int mean = 0;
         for(channel = 0; channel < channels; channel++)
            { mean += pixels[offset + channel] ; }
         mean /= channels;

         for(channel = 0; channel < channels; channel++)
            {
            int value = mean + (((pixels[offset + channel] - mean)) * this.saturationFactor >> 8);
            value = (contrastOffset + this.contrastFactor * value) >> 8;
            if(this.lineMask[column])
               { value = (lineLevel + lineWeight * value) >> 8; }
            value += noise + background[channel];
            if(value < 0)
               { pixels[offset + channel] = 0; }
            else
            if(value > maxValue)
               { pixels[offset + channel] = (ushort)maxValue; }
            else
               { pixels[offset + channel] = (ushort)value; }
            }
            
         offset += stride;
         }
      }
   //---------------------------------32 SIGNED
   void ProcessPixels(int[] pixels, int offset, int channels, int stride)
      {
      int channel, column;
      int noise = 0;
      int tableSize = this.noiseTable.Length;
      // 32-bit channels keep the levels and intermediate products in Int64, since a 32-bit value
      // times a factor such as 256 does not fit in an int.
      Int64 lineLevel = this.lineContrastFactor * this.maxLevel;
      Int64 lineWeight = 256 - lineContrastFactor;

      for(column = base.Left; column <= base.Right; column++)
         {
         noise = this.noiseTable[this.random.Next(tableSize)];

         Int64 mean = 0;
         for(channel = 0; channel < channels; channel++)
            { mean += pixels[offset + channel]; }
         mean /= channels;

         for(channel = 0; channel < channels; channel++)
            {
            // Because mean is Int64, the difference and its product with the saturation factor are
            // computed in 64 bits.
            Int64 value = mean + ((pixels[offset + channel] - mean) * this.saturationFactor >> 8);
            value = (this.contrastFactor * value) >> 8;
            if(this.lineMask[column])
               { value = (lineLevel + lineWeight * value) >> 8; }
            value += noise + background[channel];
            if(value < minLevel)
               { pixels[offset + channel] = (int)minLevel; }
            else
            if(value > maxLevel)
               { pixels[offset + channel] = (int)maxLevel; }
            else
               { pixels[offset + channel] = (int)value; }
            }

         offset += stride;
         }
      }
   //---------------------------------32 UNSIGNED
   void ProcessPixels(uint[] pixels, int offset, int channels, int stride)
      {
      int channel, column;
      // The offset is computed in Int64 because maxLevel is 2^32 - 1 for unsigned 32-bit data; it
      // pivots contrast on maxLevel/2.
      Int64 contrastOffset = ((256 - this.contrastFactor) * this.maxLevel) / 2;

      int noise = 0;
      int tableSize = this.noiseTable.Length;
      Int64 lineLevel = lineContrastFactor * this.maxLevel;
      Int64 lineWeight = 256 - lineContrastFactor;

      for(column = base.Left; column <= base.Right; column++)
         {
         noise = this.noiseTable[this.random.Next(tableSize)];

         Int64 mean = 0;
         for(channel = 0; channel < channels; channel++)
            { mean += pixels[offset + channel] ; }
         mean /= channels;

         for(channel = 0; channel < channels; channel++)
            {
            Int64 value = mean + (((pixels[offset + channel] - mean)) * this.saturationFactor >> 8);
            value = (contrastOffset + this.contrastFactor * value) >> 8;
            if(this.lineMask[column])
               { value = (lineLevel + lineWeight * value) >> 8; }
            value += noise + background[channel];
            // Clamps to [0, maxLevel] before narrowing to uint.
            if(value < 0)
               { pixels[offset + channel] = 0; }
            else
            if(value > maxLevel)
               { pixels[offset + channel] = (uint)maxLevel; }
            else
               { pixels[offset + channel] = (uint)value; }
            }

         offset += stride;
         }
      }

   //--------------------------------------------------------------
   public static ImGearDIB Apply(ImGearDIB dib, Double saturation, Double deviation, Double imageContrast, Double lineContrast,
                             int lineDensity, Double[] rgbBkcolor, IImGearRectangle rect)
      {
      // The image is modified in place, and the returned reference is the one passed in.
      NoiseEffect effect = new NoiseEffect(dib, saturation, deviation, imageContrast, lineContrast, lineDensity, rgbBkcolor, rect);
      effect.ApplyEffect();
      return dib;
      }
   }
}
