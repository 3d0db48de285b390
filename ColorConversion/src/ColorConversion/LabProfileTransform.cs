/*
 * Converts three-byte Lab pixels through the base class's ICC ColorTransform, one whole row at a
 * time. On the first PreTransform of a new row, ChannelCount pixels are packed three bytes apart
 * and run through Converter.TransformBuffers, and the row is recorded in LastRow. Every
 * PreTransform stores its column in PreviousRow, and Transform ignores its source and copies that
 * column's cached result. PreTransform must come before each Transform call.
 */
using System;
using ImageGear.Core;
namespace ColorConversion
{
	internal class LabProfileTransform : ProfileTransformBase
	{
		protected byte[] SourceBuffer;
		protected byte[] ResultBuffer;
		public LabProfileTransform(ImageGear.Core.ImGearColorProfile SrcProfile, ImageGear.Core.ImGearColorProfile DstProfile) : base(SrcProfile, DstProfile)
		{
		}
		public override void PreTransform(byte[] source, int srcOffset, int row, int column)
		{
			if (LastRow != row)
			{
				// Steps back from the current pixel to pixel 0 of the row. For example, column 4
				// with BitDepth 3 steps back 12 bytes.
				srcOffset -= column * this.BitDepth;
				this.SourceBuffer = new byte[ChannelCount * 3];
				for (int pixel = 0; pixel < ChannelCount; pixel++)
				{
					int bufferIndex = pixel * 3;
					int sourceIndex = pixel * this.BitDepth;
					this.SourceBuffer[bufferIndex] = source[srcOffset + sourceIndex];
					this.SourceBuffer[bufferIndex + 1] = source[srcOffset + sourceIndex + 1];
					this.SourceBuffer[bufferIndex + 2] = source[srcOffset + sourceIndex + 2];
				}
				this.ResultBuffer = new byte[ChannelCount * 3];
				// One call converts the whole buffered row, three bytes in and three bytes out per
				// pixel.
				this.Converter.TransformBuffers(this.SourceBuffer, 0, 3, this.ResultBuffer, 0, 3, ChannelCount);
				LastRow = row;
			}
			PreviousRow = column;
		}
		public override void PreTransform(PixelRetriever reader, int srcOffset, int pixelLegth, int row, int column)
		{
			// Same caching, but pixels are fetched with reader.RetrievePixel at pixelLegth steps,
			// starting from srcOffset unchanged.
			if (LastRow != row)
			{
				this.SourceBuffer = new byte[ChannelCount * 3];
				for (int pixel = 0; pixel < ChannelCount; pixel++)
				{
					int bufferIndex = pixel * 3;
					reader.RetrievePixel(srcOffset + pixel * pixelLegth);
					this.SourceBuffer[bufferIndex] = reader.Pixel[0];
					this.SourceBuffer[bufferIndex + 1] = reader.Pixel[1];
					this.SourceBuffer[bufferIndex + 2] = reader.Pixel[2];
				}
				this.ResultBuffer = new byte[ChannelCount * 3];
				this.Converter.TransformBuffers(this.SourceBuffer, 0, 3, this.ResultBuffer, 0, 3, ChannelCount);
				LastRow = row;
			}
			PreviousRow = column;
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			// Column 2 reads ResultBuffer[6..8]. These are written in reverse order, so buffer
			// byte 0 lands at offset 2.
			int bufferIndex = PreviousRow * 3;
			result[2 + resOffset] = this.ResultBuffer[bufferIndex];
			result[1 + resOffset] = this.ResultBuffer[bufferIndex + 1];
			result[0 + resOffset] = this.ResultBuffer[bufferIndex + 2];
		}
	}
}
