/*
 * Moves image pixels by giving each destination pixel a source coordinate. The coordinate comes
 * either from the slopes of a grayscale texture or from periodic wave shapes, and a second-order
 * recursive filter can smooth it. TextureDisplacement and WaveDisplacement each fill srcX and srcY
 * for destination row y in GetSourceCoordinates and run through ProcessStd for ArrayDIB inputs or
 * ProcessRunEnds otherwise. RippleFactory either builds a 16-bit grayscale texture or linear
 * ramps, then picks one of the two effects by pattern and runs it. PeriodResampler turns a wave
 * shape into one period of samples for WaveDisplacement.Configure, which must run before
 * processing because it allocates the warp tables.
 */
using App.Metadata;
using System;
using ImageGear.Core;
using ImageGear.Processing;
using BagOperations;

namespace App.Imaging
{

	// Second-order recursive smoothing filter keeping a separate state per index.
	class SmoothingFilter
	{
		/// <summary>
		/// After the constructor, output = gain*input + feedback1*previous +
		/// feedback2*beforePrevious, so gain + feedback1 + feedback2 equals 1 and a constant input
		/// passes through unchanged once settled.
		/// </summary>
		private double feedback1, feedback2, gain, frequency;
		private double[] previous, beforePrevious;

		/// <summary>
		/// Worked example with freq 1: feedback1 = 1, feedback2 = 0.7071 and gain = 1/2.7071 =
		/// 0.3694. That gives final feedback2 = (0.7071-1)*0.3694 = -0.1082 and feedback1 =
		/// 2*0.3694 = 0.7388, which sum with gain to 1.
		/// </summary>
		public SmoothingFilter(double freq, int width)
		{
			frequency = freq;
			feedback1 = frequency * frequency;
			feedback2 = (double) Math.Sqrt((double) 2.0F) * frequency / 2;
			gain = (double) 1.0F / ((double) 1.0F + feedback1 + feedback2);
			// This must come before feedback1 is doubled, because it subtracts the plain freq
			// squared.
			feedback2 -= feedback1;
			feedback1 *= (double) 2.0F;
			feedback1 *= gain;
			feedback2 *= gain;
			// One history slot per index, so Filter's index must lie in [0, width). Both slots
			// start at zero, so the first outputs rise from zero towards the input.
			previous = new double[width];
			beforePrevious = new double[width];
		}

		public double Filter(double value, int index)
		{
			value = value * gain + feedback1 * previous[index] + feedback2 * beforePrevious[index];
			// The older slot takes the old previous value before previous is overwritten;
			// reversing these two lines would lose the second-order term.
			beforePrevious[index] = previous[index];
			previous[index] = value;

			return value;
		}
	}

	class TextureDisplacement : CoordinateRemapEffect
	{
		private int textureWidth, textureHeight, textureStride, textureChannels;
		private float depthScale;
		/// <summary>
		/// These map each destination column and row to a texture column and row, tiling the
		/// texture across the image.
		/// </summary>
		private int[] columnOffsets, rowOffsets;
		private byte[] unsignedBytes;
		/// <summary>
		/// At most one of the six typed arrays is set, chosen by depth and sign;
		/// GetSourceCoordinates repeats the same depth and sign test to read through the matching
		/// one.
		/// </summary>
		private sbyte[] signedBytes;
		private ushort[] unsignedShorts;
		private short[] signedShorts;
		private uint[] unsignedInts;
		private int[] signedInts;
		private Array textureData;
		private int textureDepth;
		private bool textureSigned;
		/// <summary>
		/// This is subtracted from unsigned texels so that mid-gray means no shift; signed textures
		/// keep 0.
		/// </summary>
		private int midValue;

        public TextureDisplacement(ImGearDIB dib, ImGearDIB texture, float depth, float scale, int xOffset, int yOffset, float smoothness, bool bInvert, IImGearRectangle rect) : base(dib, null, smoothness, false, rect)
		{
			// With no texture, textureData stays null and ProcessStd hands back the source
			// unchanged.
			if (texture == null)
				return ;
			
			textureDepth = texture.BitsPerChannel;
			textureSigned = texture.Signed;
			midValue = 0;
			// The texture must be an ArrayDIB, since its raw Pixels array and row stride are read
			// directly.
			textureData = ((ArrayDIB) texture).Pixels;
			
			switch (textureDepth)
			{
				
				case 8: 
					if (textureSigned)
						signedBytes = (sbyte[]) (System.Array) textureData;
					else
					{
						unsignedBytes = (byte[]) (System.Array) textureData;
						midValue = 127; // byte Middle
					}
					break;
				
				case 16: 
					if (textureSigned)
						signedShorts = (short[]) (System.Array) textureData;
					else
					{
						unsignedShorts = (ushort[]) (System.Array) textureData;
						midValue = 32767; // half ushort
					}
					break;
				
				case 32: 
					if (textureSigned)
						signedInts = (int[]) (System.Array) textureData;
					else
					{
						unsignedInts = (uint[]) (System.Array) textureData;
						midValue = System.Int32.MaxValue; // half uint
					}
					break;
				}
			
			textureWidth = texture.Width;
			textureHeight = texture.Height;
			textureStride = ((ArrayDIB) texture).GetRowStride();
			textureChannels = texture.ChannelCount;
			// The first scaling divides depth by 2^(bits-8): by 1 for 8-bit and by 256 for 16-bit
			// textures.
			depthScale = depth / (1 << texture.BitsPerChannel - 8);
			
			columnOffsets = new int[dib.Width];
			rowOffsets = new int[dib.Height];
			
			int column = 0;
			// This finds the smallest multiple of textureWidth that is at least xOffset, so column
			// - xOffset starts in [0, textureWidth). For example, width 10 and xOffset 23 give
			// column 30 and a start of 7.
			while (column < xOffset)
			{
				column += textureWidth;
			}
			
			int row = 0;
			while (row < yOffset)
			{
				row += textureHeight;
			}
			
			// The inherited flag carries the invert choice and negates both gradients per pixel.
			enabled = bInvert;
			
			// filling x,y offsets
			int index = 0;
			while (index < columnOffsets.Length)
			{
				// With start 7, width 10 and scale 1, the entries are 7, 8, 9, 0, 1…; with scale 2
				// the first is (int)(14.5) % 10 = 4.
				columnOffsets[index] = (int) (((column - xOffset) * scale) + 0.5) % textureWidth;
				index++;
				column++;
			}
			
			index = 0;
			while (index < rowOffsets.Length)
			{
				rowOffsets[index] = (int) (((row - yOffset) * scale) + 0.5) % textureHeight;
				index++;
				row++;
			}
			
			// Combined with the earlier division, depthScale = depth/256 for 8-bit and
			// depth/(256*65536) for 16-bit textures.
			depthScale /= 1L << texture.BitsPerChannel;
		}

		public override ImGearDIB ProcessStd()
		{
			if (textureData == null)
				return source;

			if (source is ArrayDIB)
				return base.ProcessStd();

			return base.ProcessRunEnds();
		}

        public override void GetSourceCoordinates(int y, int[] srcX, int[] srcY)
		{
			// Neighbour rows and columns are clamped to the texture, so at an edge the difference
			// uses the texel itself and one neighbour.
			int sampleRow = rowOffsets[y];
			int nextRow = sampleRow + 1;
			int prevRow = sampleRow - 1;
			
			if (prevRow < 0)
				prevRow = 0;

			if (nextRow >= textureHeight)
				nextRow = textureHeight - 1;
			
			int rowStart = sampleRow * textureStride;
			int nextRowStart = nextRow * textureStride;
			int prevRowStart = prevRow * textureStride;
			
			int column;
			int gradientX = 0, gradientY = 0;
			float amount = (float) 0.0F;

			// Only columns from base.Left through base.Right are written; the others keep their old
			// contents.
			for (column = base.Left; column <= base.Right; column++)
			{
				int sampleColumn = columnOffsets[column];
				int nextColumn = sampleColumn + 1;
				int prevColumn = sampleColumn - 1;

				if (prevColumn < 0)
					prevColumn = 0;

				if (nextColumn >= textureWidth)
					nextColumn = textureWidth - 1;

				if (textureDepth == 8)
				{
					if (textureSigned)
					{
						// amount is the texel's signed height times depthScale and sets how far
						// the slope pushes.
						amount = signedBytes[rowStart + textureChannels * sampleColumn] * depthScale;
						gradientX = signedBytes[rowStart + textureChannels * nextColumn] - signedBytes[rowStart + textureChannels * prevColumn];
						gradientY = signedBytes[nextRowStart + textureChannels * sampleColumn] - signedBytes[prevRowStart + textureChannels * sampleColumn];
					}
					else
					{
						amount = ((int) unsignedBytes[rowStart + textureChannels * sampleColumn] - midValue) * depthScale;
						// A central difference across two texels: neighbours 100 and 140 give
						// gradientX = 40, and the shift is 40*amount pixels.
						gradientX = (int) unsignedBytes[rowStart + textureChannels * nextColumn] - (int) unsignedBytes[rowStart + textureChannels * prevColumn];
						gradientY = (int) unsignedBytes[nextRowStart + textureChannels * sampleColumn] - (int) unsignedBytes[prevRowStart + textureChannels * sampleColumn];
					}
				}
				else if (textureDepth == 16)
				{
					if (textureSigned)
					{
						amount = signedShorts[rowStart + textureChannels * sampleColumn] * depthScale;
						gradientX = signedShorts[rowStart + textureChannels * nextColumn] - signedShorts[rowStart + textureChannels * prevColumn];
						gradientY = signedShorts[nextRowStart + textureChannels * sampleColumn] - signedShorts[prevRowStart + textureChannels * sampleColumn];
					}
					else
					{
						amount = ((int) unsignedShorts[rowStart + textureChannels * sampleColumn] - midValue) * depthScale;
						gradientX = unsignedShorts[rowStart + textureChannels * nextColumn] - unsignedShorts[rowStart + textureChannels * prevColumn];
						gradientY = unsignedShorts[nextRowStart + textureChannels * sampleColumn] - unsignedShorts[prevRowStart + textureChannels * sampleColumn];
					}
				}
				else if (textureDepth == 32)
				{
					if (textureSigned)
					{
						amount = signedInts[rowStart + textureChannels * sampleColumn] * depthScale;
						gradientX = signedInts[rowStart + textureChannels * nextColumn] - signedInts[rowStart + textureChannels * prevColumn];
						gradientY = signedInts[nextRowStart + textureChannels * sampleColumn] - signedInts[prevRowStart + textureChannels * sampleColumn];
					}
					else
					{
						amount = (int) ((unsignedInts[rowStart + textureChannels * sampleColumn] - midValue) * depthScale);
						gradientX = (int) unsignedInts[rowStart + textureChannels * nextColumn] - (int) unsignedInts[rowStart + textureChannels * prevColumn];
						gradientY = (int) unsignedInts[nextRowStart + textureChannels * sampleColumn] - (int) unsignedInts[prevRowStart + textureChannels * sampleColumn];
					}
				}
				
				if (enabled)
				{
					gradientX = -gradientX;
					gradientY = -gradientY;
				}

				// When smoothing, only the displacement goes through the filters; the first call
				// of each pair is keyed by column and the second by 0, and the pixel position is
				// added afterwards.
				if (smoothingEnabled)
				{
					double smoothed = rowSmoothingX.Filter(gradientX * amount, column);
					srcX[column] = (int) columnSmoothingX.Filter(smoothed, 0) + column;
					smoothed = rowSmoothingY.Filter(gradientY * amount, column);
					srcY[column] = (int) columnSmoothingY.Filter(smoothed, 0) + y;
				}
				else
				{
					// Without smoothing, the displacement is added directly and truncated towards
					// zero by the int cast.
					srcX[column] = (int) (column + gradientX * amount);
					srcY[column] = (int) (y + gradientY * amount);
				}
			}
		}

		/*
		* @param depth
		* 		maximum shift from a pixel center (sign inverse of it)
		* 
		* @param texture
		* 		signed or unsigned 8, 16 or 32 bit image.
		*/
        public static ImGearDIB Create(ImGearDIB dib, ImGearDIB texture, float depth, float scale, int xOffset, 
                                  int yOffset, float smoothness, bool invert, IImGearRectangle rect)
        {
            // The effect is built and then run through ProcessStd for ArrayDIB inputs or
            // ProcessRunEnds for other inputs.
            TextureDisplacement effect = new TextureDisplacement(dib, texture, depth, scale, xOffset, yOffset, smoothness, invert, rect);

            if (dib is ArrayDIB)
                return effect.ProcessStd();

            return effect.ProcessRunEnds();
        }
	}

	class PeriodResampler
	{
		public float[] resampled;

		public PeriodResampler(int period, float[] points)
		{
			// A period of at least 2 keeps the divisor period - 1 non-zero.
			if (period < 2)
				period = 2;

			resampled = new float[period];
			// Example: points [0,1,0] and period 5 give step 0.5 and samples 0, 0.5, 1, 0.5, 0.
			float step = (float) ((points.Length - 1.0F) / (period - 1.0F));
			float position = 0;

			int index = 0, point;
			for (point = 0; point < points.Length - 1; point++)
			{
				// The small tolerance above 1 lets a position that should be exactly 1 still
				// produce the end sample despite float rounding.
				while (position < 1.0000009 && index < period)
				{
					resampled[index] = points[point] * (1 - position) + points[point + 1] * position;
					position += step;
					index++;
				}

				// The carried remainder places the next segment's first sample at the correct
				// fraction between its points.
				position--;
			}

			// If rounding left the last slot unwritten, it takes the final input point.
			if (index < period)
				resampled[index] = points[point];
		}
	}

	/// <summary>
	/// Each destination pixel is shifted by sampled wave values indexed by its column and row,
	/// optionally in a frame rotated by the configured angle.
	/// </summary>
	class WaveDisplacement : CoordinateRemapEffect
	{
		private double sinAngle, cosAngle;
		
		protected double[] columnWarp;
		protected double[] rowWarp;
		
		private int columnPeriod, rowPeriod;
		private int centerX, centerY;
		private bool rotated;

		public WaveDisplacement(ImGearDIB dib, ImGearPixel color, float smoothness, IImGearRectangle rect) : base(dib, color, smoothness, false, rect)
		{
		}

		/*
		* @param xWaveGrad
		* 		wave shape, resampled to xPeriod values.
		* 		
		* @param yWaveGrad
		* 		wave shape, resampled to yPeriod values.
		* 
		* @param xPeriod
		* 		period, must be more than 0.
		* 
		* @param xOffset
		* 
		* @param yPeriod
		* 		period, must be more than 0.
		* 
		* @param yOffset
		* 
		* @param angle
		* 		rotation angle.
		*/
		public void Configure(float amplitude, float[] xWaveGrad, float[] yWaveGrad, int xPeriod, int xOffset, int yPeriod, int yOffset, float angle)
		{
			columnPeriod = xPeriod;
			rowPeriod = yPeriod;
			
			// Periods are forced to at least 1 so that the modulo operations below never divide by
			// zero.
			if (columnPeriod <= 0)
				columnPeriod = 1;
			
			if (rowPeriod <= 0)
				rowPeriod = 1;
			
			// Brings any offset into [0, period): for example, -3 with period 10 gives (-3 + 10) %
			// 10 = 7.
			xOffset = (xOffset % columnPeriod + columnPeriod) % columnPeriod;
			yOffset = (yOffset % rowPeriod + rowPeriod) % rowPeriod;
			
			angle = (float) (angle * System.Math.PI / 180);
			
			// Angles under about 0.001 radians take the cheaper unrotated path in
			// GetSourceCoordinates.
			if (angle * angle > 1e-6)
			{
				sinAngle = Math.Sin(angle);
				cosAngle = Math.Cos(angle);
				rotated = true;
			}
			else
			{
				sinAngle = 0;
				cosAngle = 1;
				rotated = false;
			}
			
			columnWarp = new double[columnPeriod];
			rowWarp = new double[rowPeriod];
			
			centerX = source.Width / 2;
			centerY = source.Height / 2;
			
			PeriodResampler columnWave = new PeriodResampler(xPeriod, xWaveGrad);
			PeriodResampler rowWave = new PeriodResampler(yPeriod, yWaveGrad);
			
			int index = 0;
			// columnWarp[i] = resampled[(xOffset + i) mod period] * amplitude, so the offset
			// rotates the wave by that many samples.
			while (index < columnWarp.Length)
			{
				if (xOffset >= columnPeriod)
					xOffset = 0;
				columnWarp[index] = columnWave.resampled[xOffset] * amplitude;
				index++;
				xOffset++;
			}
			
			index = 0;
			while (index < rowWarp.Length)
			{
				if (yOffset >= rowPeriod)
					yOffset = 0;
				rowWarp[index] = rowWave.resampled[yOffset] * amplitude;
				index++;
				yOffset++;
			}
		}

		public override void GetSourceCoordinates(int y, int[] srcX, int[] srcY)
		{
			int column;
			
			if (rotated)
			{
				column = Left;
				for (; column <= Right; column++)
				{
					// Rotates the pixel into the wave frame; at 90 degrees, u = y and v = -column.
					double u = column * cosAngle + y * sinAngle;
					double v = - column * sinAngle + y * cosAngle;
					
					// C# % keeps the sign of the dividend, so negative coordinates give negative
					// indices, which the loops below lift into range.
					int columnIndex = (int) (u + 0.5) % columnPeriod;
					int rowIndex = (int) (v + 0.5) % rowPeriod;
					
					while (columnIndex < 0)
						columnIndex += columnPeriod;
					while (rowIndex < 0)
						rowIndex += rowPeriod;
					
					if (smoothingEnabled)
					{
						double smoothed = rowSmoothingX.Filter(columnWarp[columnIndex], column);
						u += columnSmoothingX.Filter(smoothed, 0);
						smoothed = rowSmoothingY.Filter(rowWarp[rowIndex], column);
						v += columnSmoothingY.Filter(smoothed, 0);
					}
					else
					{
						u += columnWarp[columnIndex];
						v += rowWarp[rowIndex];
					}
					
					// The inverse rotation turns the displaced (u, v) back into image coordinates.
					srcX[column] = (int) (u * cosAngle - v * sinAngle);
					srcY[column] = (int) (u * sinAngle + v * cosAngle);
				}
			}
			else
			{
				column = Left;
				for (; column <= Right; column++)
				{
					// Unrotated, the horizontal shift depends only on the column and the vertical
					// shift only on y.
					int columnIndex = column % columnPeriod;
					int rowIndex = y % rowPeriod;
					
					while (columnIndex < 0)
						columnIndex += columnPeriod;
					while (rowIndex < 0)
						rowIndex += rowPeriod;

					if (smoothingEnabled)
					{
						double smoothed = rowSmoothingX.Filter(columnWarp[columnIndex], column);
						srcX[column] = (int) columnSmoothingX.Filter(smoothed, 0) + column;
						smoothed = rowSmoothingY.Filter(rowWarp[rowIndex], column);
						srcY[column] = (int) columnSmoothingY.Filter(smoothed, 0) + y;
					}
					else
					{
						srcX[column] = (int) (columnWarp[columnIndex] + column);
						srcY[column] = (int) (rowWarp[rowIndex] + y);
					}
				}
			}
		}
		
        public static ImGearDIB CreateWave(ImGearDIB dib, float amplitude, float[] xWaveGrad, float[] yWaveGrad, int xPeriod, int xOffset, int yPeriod, int yOffset, float smoothness, float angle, IImGearRectangle rect)
        {
            // The rect argument is passed on to the effect.
            WaveDisplacement effect = new WaveDisplacement(dib, null, smoothness, rect);
            // Configure must run before processing, because the warp tables and periods do not
            // exist until it has run.
            effect.Configure(amplitude, xWaveGrad, yWaveGrad, xPeriod, xOffset, yPeriod, yOffset, angle);

            if (dib is ArrayDIB)
                return effect.ProcessStd();
            else
                return effect.ProcessRunEnds();
        }
	}

	class RippleFactory
	{
		public static ImGearDIB Apply(ImGearDIB dib, float depth, int width, int height, ImGearRipplePattern pattern, float smoothness, bool invert, IImGearRectangle rect)
		{
			switch (pattern)
			{
				// The three texture patterns that follow use scale 1 and zero offsets, so the
				// texture tiles from the image origin.
				case ImGearRipplePattern.IM_RIPPLEPATTERN_SMALLZIGZAG :
				{
					TextureDisplacement smallZigZag = new TextureDisplacement(dib, CreateSmallZigZag(width, height), depth, 1, 0, 0, smoothness, invert, rect);

					if (dib is ArrayDIB)
						return smallZigZag.ProcessStd();

					return smallZigZag.ProcessRunEnds();
				}
			case ImGearRipplePattern.IM_RIPPLEPATTERN_BIGZIGZAG :
				{
					TextureDisplacement bigZigZag = new TextureDisplacement(dib, CreateBigZigZag(width, height), depth, 1, 0, 0, smoothness, invert, rect);

					if (dib is ArrayDIB)
						return bigZigZag.ProcessStd();

					return bigZigZag.ProcessRunEnds();
				}
			case ImGearRipplePattern.IM_RIPPLEPATTERN_SINEWAVES :
				{
					TextureDisplacement sineWaves = new TextureDisplacement(dib, CreateSineWaves(width, height), depth, 1, 0, 0, smoothness, invert, rect);

					if (dib is ArrayDIB)
						return sineWaves.ProcessStd();

					return sineWaves.ProcessRunEnds();
				}
			case ImGearRipplePattern.IM_RIPPLEPATTERN_CHIPSANDCIRCLES :
				{
					TextureDisplacement chipsAndCircles = new TextureDisplacement(dib, CreateChipsAndCircles(width, height), depth, 1, 0, 0, smoothness, invert, rect);

					if (dib is ArrayDIB)
						return chipsAndCircles.ProcessStd();

					return chipsAndCircles.ProcessRunEnds();
				}
			case ImGearRipplePattern.IM_RIPPLEPATTERN_COS :
			case ImGearRipplePattern.IM_RIPPLEPATTERN_SIN :
				{
					WaveDisplacement wave = new WaveDisplacement(dib, null, smoothness, rect);
					// Both patterns use sawtooth ramps with periods width and height; COS keeps
					// the axes and SIN rotates them by 45 degrees.
					wave.Configure(depth, BuildRamp(width, invert), BuildRamp(height, invert), width, 0, height, 0, (ImGearRipplePattern.IM_RIPPLEPATTERN_COS == pattern ? 0 : 45));

					if (dib is ArrayDIB)
						return wave.ProcessStd();

					return wave.ProcessRunEnds();
				}
			}
			
			// Any other pattern returns the input image untouched.
			return dib;
		}
		
		// builds a linear ramp with the given number of steps, running from 1
		// down to -1 if the flag is set and from -1 up to 1 otherwise
		private static float[] BuildRamp(int steps, bool descending)
		{
			float[] ramp = new float[steps];
			float step, x;
			
			if (descending)
			{
				step = -2.0F / steps;
				x = 1;
			}
			else
			{
				step = 2.0F / steps;
				x = -1;
			}
			
			int i;
			// Ascending with 4 steps gives -1, -0.5, 0, 0.5: the end value 1 is never stored, so
			// repeated periods form a sawtooth without a doubled peak.
			for (i = 0; i < steps; i++)
			{
				ramp[i] = x;
				x += step;
			}
			
			return ramp;
		}
		
		private static ImGearDIB CreateBigZigZag(int width, int height)
		{
			// Even sizes let the four mirrored quadrants meet without a shared middle row or
			// column.
			if ((width & 1) != 0)
				width++;
			
			if ((height & 1) != 0)
				height++;
			
			int[] depths = new int[1]{16};
			
			ArrayDIB texture = (ArrayDIB) ImGearDIB.Create(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), depths, true);
			ushort[] pixels = (ushort[]) texture.Pixels;
			
			// rowLevel and columnLevel each stay below 32768 in the upper-left quadrant, so their
			// sum fits a ushort.
			double rowStep = 65536.0 / height;
			double rowLevel = 0;

			int row;
			for (row = 0; row < height / 2; row++)
			{
				int upperLeft = texture.GetRowOffset(row); // upper left
				int upperRight = upperLeft + width - 1; // upper right
				int lowerLeft = texture.GetRowOffset(height - row - 1); // lower left
				int lowerRight = lowerLeft + width - 1; // lower right
				int halfWay = upperLeft + width / 2; // half-way
				
				double columnStep = 65536.0 / width;
				double columnLevel = 0;

				for (; upperLeft < halfWay; )
				{
					// Each quadrant pixel gets rowLevel + columnLevel. For a 4x4 texture the
					// upper-left quadrant is 0, 16384 / 16384, 32768, mirrored into a pyramid
					// peaking at the centre.
					int level = (int) (rowLevel + columnLevel + 0.5);
					pixels[upperLeft] = (ushort) level; // upper left
					pixels[upperRight] = (ushort) level; // upper right
					pixels[lowerLeft] = (ushort) level; // lower left
					pixels[lowerRight] = (ushort) level; // lower right

					upperLeft++;
					upperRight--;
					lowerLeft++;
					lowerRight--;

					columnLevel += columnStep;
				}
				
				rowLevel += rowStep;
			}
			
			return texture;
		}

		private static ImGearDIB CreateSineWaves(int width, int height)
		{
			if ((width & 1) != 0)
				width++;
			
			if ((height & 1) != 0)
				height++;
			
			int[] depths = new int[1]{16};
			ArrayDIB texture = (ArrayDIB) ImGearDIB.Create(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), depths, true);
			ushort[] pixels = (ushort[]) texture.Pixels;
			
			// Doubled steps make the column level climb to the midline and fall back, forming a
			// tent across each row.
			double rowStep = 65536.0 / height * 2;
			double columnStep = 65536.0 / width * 2;
			double aspect = ((double) width) / height;

			double rowLevel = 0, bandStart = 0, bandEnd = height * aspect;
			
			int row;
			for (row = 0; row < height / 2; row++)
			{
				int upper = texture.GetRowOffset(row); // upper left
				int lower = texture.GetRowOffset(height - row - 1); // lower left

				int rowEnd = upper + width;
				int halfWay = upper + width / 2; // half-way
				
				double columnLevel = 0;
				double position = 0;
				for (; upper < rowEnd; )
				{
					// Inside the band the pixel takes the row level, outside it the tent value.
					// For an 8x4 texture, row 1 has band [2,6] and reads 0, 16384, 32768 five
					// times, then 16384.
					if (position < bandStart || position > bandEnd)
					{
						pixels[upper] = (ushort) (columnLevel + 0.5); // upper left
						pixels[lower] = pixels[upper]; // lower left
					}
					else
					{
						pixels[upper] = (ushort) (rowLevel + 0.5); // upper left
						pixels[lower] = pixels[upper]; // lower left
					}
					
					if (upper < halfWay)
						columnLevel += columnStep;
					else
						columnLevel -= columnStep;

					upper++;
					lower++;
					position++;
				}
				
				rowLevel += rowStep;
				// The band narrows by the aspect ratio from both sides each row, tracing a
				// triangle that meets the tent's slopes.
				bandStart += aspect;
				bandEnd -= aspect;
			}
			
			return texture;
		}

		private static ImGearDIB CreateChipsAndCircles(int width, int height)
		{
			if ((width & 1) != 0)
				width++;
			
			if ((height & 1) != 0)
				height++;
			
			int[] depths = new int[1]{16};
			
			ArrayDIB texture = (ArrayDIB) ImGearDIB.Create(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), depths, true);
			ushort[] pixels = (ushort[]) texture.Pixels;
			
			int stride = texture.GetRowStride();
			// The ring count is capped at 10 and by half the smaller side, so the frames cannot
			// cross.
			int rings = Math.Min(10, Math.Min(width / 2, height / 2)); // circles radius
			
			// The outermost frame gets rings*3276 and each inner frame is 3276 lower; with 10
			// rings that runs from 32760 down to 3276.
			int level = rings * 3276; // gray value
			int levelStep = 3276; // gray step
			
			int ring;
			for (ring = 0; ring < rings; ring++)
			{
				// This draws the ring's top and bottom rows from column ring to width-ring-1.
				int first = texture.GetRowOffset(ring) + ring;
				int second = texture.GetRowOffset(height - ring - 1) + ring;

				int end = first + width - 2 * ring;

				for (; first < end; )
				{
					pixels[first] = (ushort) level;
					pixels[second] = (ushort) level;

					first++;
					second++;
				}

				// This draws the left and right columns over height - 2*ring rows, stepping by the
				// row stride.
				first = texture.GetRowOffset(ring) + ring;
				int right = texture.GetRowOffset(ring) + (width - ring - 1);

				end = first + (height - 2 * ring) * stride;
				for (; first < end; )
				{
					pixels[first] = (ushort) level;
					pixels[right] = (ushort) level;
					first += stride;
					right += stride;
				}

				level -= levelStep;
			}
			
			return texture;
		}
		
		private static ImGearDIB CreateSmallZigZag(int width, int height)
		{
			// Unlike the other textures, this size is not rounded to even.
			int[] depths = new int[1]{16};
			ArrayDIB texture = (ArrayDIB) ImGearDIB.Create(width, height, new ImGearColorSpace(ImGearColorSpaceIDs.Grayscale), depths, true);
			((ImGearDIB) texture).Signed = false;

			ImGearMosaicFillParams fill = new ImGearMosaicFillParams();
			ImGearMosaicCellParams cell = new ImGearMosaicCellParams();
			ImGearMosaicBorderParams border = new ImGearMosaicBorderParams();

			fill.Opacity = 0;

			cell.Width = 5;
			cell.Height = 5;
			cell.Type = ImGearMosaicType.Cartesian;

			border.Width = 2;
			border.Height = 2;
			border.Irregularity = 20;
			// A single 16-bit channel set to 65535, the top of that range, so the borders are the
			// highest parts of the texture.
			border.Color = new ImGearPixel(1, 16);
			border.Color[0] = 65535;
			border.Opacity = 1;
			
			// Mosaic borders followed by a mean filter give the fine zigzag relief.
			MosaicFilter.Mosaic(texture, null, cell, border, null, 5, 0, 1, null);
			ColorConversion.Convolution.ApplyMeanFilter(texture, 3, 0, 1, null);
			
			return texture;
		}
	}
}
