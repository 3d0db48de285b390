/*
 * Converts four-byte pixels through the ICC ColorTransform held by the base class, one whole row
 * at a time. On the first PreTransform of a new row, ChannelCount pixels are packed four bytes
 * apart and run through Converter.TransformBuffers into three-byte results, and the row is
 * remembered in LastRow. Every PreTransform stores its column in PreviousRow. Transform then
 * ignores its source and copies that column's cached result. PreTransform must therefore run
 * before each Transform call, with the same row and column.
 */
using System;
using ImageGear.Core;
namespace ColorConversion
{
	internal class CmykProfileTransform : ProfileTransformBase
	{
		protected byte[] SourceBuffer;
		protected byte[] ResultBuffer;
		public CmykProfileTransform(ImageGear.Core.ImGearColorProfile SrcProfile, ImageGear.Core.ImGearColorProfile DstProfile) : base(SrcProfile, DstProfile)
		{
		}
		public override void PreTransform(byte[] source, int srcOffset, int row, int column)
		{
			if (LastRow != row)
			{
				// Moves the offset back from the current pixel to pixel 0 of the row. For example,
				// column 5 with BitDepth 4 steps back 20 bytes.
				srcOffset -= column * this.BitDepth;
				this.SourceBuffer = new byte[ChannelCount * 4];
				for (int pixel = 0; pixel < ChannelCount; pixel++)
				{
					int bufferIndex = pixel * 4;
					// Source pixels sit BitDepth bytes apart, while the packed buffer always uses
					// a four-byte stride.
					int sourceIndex = pixel * this.BitDepth;
					this.SourceBuffer[bufferIndex] = source[srcOffset + sourceIndex];
					this.SourceBuffer[bufferIndex + 1] = source[srcOffset + sourceIndex + 1];
					this.SourceBuffer[bufferIndex + 2] = source[srcOffset + sourceIndex + 2];
					this.SourceBuffer[bufferIndex + 3] = source[srcOffset + sourceIndex + 3];
				}
				this.ResultBuffer = new byte[ChannelCount * 3];
				// Converts all buffered pixels in one call, reading four bytes and writing three
				// bytes per pixel.
				this.Converter.TransformBuffers(this.SourceBuffer, 0, 4, this.ResultBuffer, 0, 3, ChannelCount);
				LastRow = row;
			}
			// Runs on every call, including when the row is already cached, so Transform reads the
			// right column.
			PreviousRow = column;
		}
		/// <summary>
		/// Same caching as the byte-array overload, except pixels come from reader.RetrievePixel at
		/// pixelLegth steps. Here srcOffset is not adjusted by column, so pixel 0 is read at
		/// srcOffset itself.
		/// </summary>
		public override void PreTransform(PixelRetriever reader, int srcOffset, int pixelLegth, int row, int column)
		{
			if (LastRow != row)
			{
				this.SourceBuffer = new byte[ChannelCount * 4];
				for (int pixel = 0; pixel < ChannelCount; pixel++)
				{
					int bufferIndex = pixel * 4;
					reader.RetrievePixel(srcOffset + pixel * pixelLegth);
					this.SourceBuffer[bufferIndex] = reader.Pixel[0];
					this.SourceBuffer[bufferIndex + 1] = reader.Pixel[1];
					this.SourceBuffer[bufferIndex + 2] = reader.Pixel[2];
					this.SourceBuffer[bufferIndex + 3] = reader.Pixel[3];
				}
				this.ResultBuffer = new byte[ChannelCount * 3];
				this.Converter.TransformBuffers(this.SourceBuffer, 0, 4, this.ResultBuffer, 0, 3, ChannelCount);
				LastRow = row;
			}
			PreviousRow = column;
		}
		public override void Transform(byte[] source, int srcOffset, byte[] result, int resOffset)
		{
			// Column 7 reads ResultBuffer[21..23]. These bytes are written in reverse order, so
			// buffer byte 0 lands at result offset 2.
			int bufferIndex = PreviousRow * 3;
			result[2 + resOffset] = this.ResultBuffer[bufferIndex];
			result[1 + resOffset] = this.ResultBuffer[bufferIndex + 1];
			result[0 + resOffset] = this.ResultBuffer[bufferIndex + 2];
		}
	}
}
