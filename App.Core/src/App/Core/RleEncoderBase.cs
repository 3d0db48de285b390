/*
 * Holds the mode constants, the last-line marker and a row-copy helper shared by the run-length
 * encoders; LastLineToProcess decides which row gets the end-of-bitmap record.
 */
using App.Metadata;
using Codecs;
using TiffCodecs;

namespace App.Core
{
	/// <summary>
	/// Common state and helpers for run-length encoding bitmap rows.
	/// </summary>
	internal class RleEncoderBase : RowEncoder
	{
		protected const byte ModeNone = 0;
		protected const byte ModeRun = 0;
		protected const byte ModeRaw = 1;
		protected const short EncodeNone = 0;
		protected const short EncodeRun = 1;
		protected const short EncodeRaw = 2;

		public int outputSize;
		public byte[] outputBuffer;
		protected int lastLine;

		public int LastLineToProcess
		{
			get
			{
				return lastLine;
			}
		}

		public RleEncoderBase()
		{
		}

		public RleEncoderBase(bool UpsideDown, int Height, int outputRasterSize)
		{
			// An upside-down image ends at row Height; otherwise it ends at row 0.
			lastLine = UpsideDown ? Height : 0;
			outputSize = outputRasterSize;
			outputBuffer = new byte[outputRasterSize];
		}

		protected byte[] CopyRowSegment(byte[] source, int offset, int length)
		{
			// A fresh copy lets encoders change pixels without touching the caller's buffer.
			byte[] segment = new byte[length];
			for (int i = 0; i < length; i++)
			{
				segment[i] = source[offset + i];
			}
			return segment;
		}

		public override void EncodeAndWriteRow(EndianStream stream, byte[] buffer, int offset, int length)
		{
		}
	}
}
