using System;
using System.IO;
using System.IO.Compression;
using App.Metadata;

namespace App.Core
{
	// zlib-format deflate for PNG and TIFF-Deflate, written from its callers. The raw deflate data is
	// handled by the Framework's System.IO.Compression.DeflateStream; the callers read and write the
	// two zlib header bytes themselves, and the Adler-32 trailer comes from a(adler, ...) or from
	// DeflateBuffer.dwAdler, which Compress keeps.
	internal class DeflateCodec
	{
		internal enum DFL_MODE_COMPR
		{
			DFL_MODE_UNCOMPRESSED,
			DFL_MODE_UNCOMPRESS,
			DFL_MODE_COMPRESS
		}

		// The window size in bits, as the zlib header gives it (high nibble of the first byte plus 8).
		internal enum DFL_WND_SIZE
		{
			DFL_WND_0K = 0,
			DFL_WND_256 = 8,
			DFL_WND_512 = 9,
			DFL_WND_1K = 10,
			DFL_WND_2K = 11,
			DFL_WND_4K = 12,
			DFL_WND_8K = 13,
			DFL_WND_16K = 14,
			DFL_WND_32K = 15
		}

		// A source of compressed data (the PNG IDAT chunk reader).
		internal interface bs
		{
			long Read(byte[] pBuffer, int nDstOffset, long dwLen);
		}

		// Reads compressed data for the inflater: returns the number of bytes given.
		internal delegate int bq(ref DeflateState lpInputInfo, byte[] buffer, int dst_offset, long nBytesToRead);

		// Takes the filled output buffer (buffer_size - length bytes in it) and empties it.
		internal delegate int br(ref AT_IOBUFFER pntBuff);

		// Fills one row (dwByteCnt bytes at buffPosInRow) of the data to be compressed.
		internal delegate int WriteCallback(ref DeflateBuffer lpCBwrittenData, int dwRowIdx, byte[] lpSrcBuff, int buffPosInRow, int dwByteCnt);

		internal class DeflateBuffer
		{
			public object lpImgData;
			public int dwAdler = 1;
		}

		internal struct AT_IOBUFFER
		{
			public byte[] buffer;
			public int buffer_size;
			// Free bytes left in the buffer.
			public int length;
			public int cur_index;
			public object lpDataCB;
			public EndianStream ios;
		}

		internal struct DeflateState
		{
			public DFL_MODE_COMPR nMode;
			public long dwChunkBufSize;
			public bq pfnDflDataRead;
			public object lpCBreadData;
			public bool bIsEOD;
			public DeflateBuffer pIntPngMemBuf;
			public EndianStream iob;
			internal Engine engine;

			public void Empty()
			{
				this = default(DeflateState);
			}

			public void _IOdwb_Init(int rowBytes, int blockRows, int rowCount, int width, object imgData, WriteCallback callback, byte[] source, int sourceLength)
			{
				if (engine == null)
				{
					engine = new Engine();
				}
				if (pIntPngMemBuf == null)
				{
					pIntPngMemBuf = new DeflateBuffer();
				}
				pIntPngMemBuf.lpImgData = imgData;
				engine.rowBytes = rowBytes;
				engine.rowCount = rowCount;
				engine.rowSource = callback;
				engine.source = source;
				engine.sourceLength = sourceLength;
			}

			public void IOb_write_Custom_set(br flush, object data)
			{
				if (engine == null)
				{
					engine = new Engine();
				}
				engine.flush = flush;
				engine.output.lpDataCB = data;
			}

			public void IOb_byte_write(byte value)
			{
				engine.Write(new byte[] { value }, 0, 1);
			}

			// Writes a 32-bit value high byte first, as the zlib trailer needs.
			public void IOb_dword_write(int value)
			{
				engine.Write(new byte[] { (byte)(value >> 24), (byte)(value >> 16), (byte)(value >> 8), (byte)value }, 0, 4);
			}
		}

		internal class Engine
		{
			public EndianStream stream;
			public long remaining;
			public DeflateState callbackState;
			public bool useCallback;
			public DeflateStream inflater;
			public byte[] pending = new byte[0];
			public int pendingCount;

			public int level;
			public int rowBytes;
			public int rowCount;
			public WriteCallback rowSource;
			public byte[] source;
			public int sourceLength;
			public br flush;
			public AT_IOBUFFER output;

			public int ReadCompressed(byte[] buffer, int offset, int count)
			{
				if (useCallback)
				{
					return callbackState.pfnDflDataRead(ref callbackState, buffer, offset, count);
				}
				int n = (int)Math.Min(count, remaining);
				if (n <= 0)
				{
					return 0;
				}
				n = stream.ReadMax(buffer, offset, n);
				if (n > 0)
				{
					remaining -= n;
				}
				return Math.Max(n, 0);
			}

			public void Write(byte[] data, int offset, int count)
			{
				while (count > 0)
				{
					if (output.length == 0)
					{
						Flush();
					}
					int n = Math.Min(count, output.length);
					Buffer.BlockCopy(data, offset, output.buffer, output.cur_index, n);
					output.cur_index += n;
					output.length -= n;
					offset += n;
					count -= n;
				}
			}

			public void Flush()
			{
				if (output.buffer_size - output.length == 0)
				{
					return;
				}
				if (flush != null)
				{
					flush(ref output);
				}
				else
				{
					output.ios.Write(output.buffer, 0, output.buffer_size - output.length);
				}
				output.length = output.buffer_size;
				output.cur_index = 0;
			}
		}

		// Hands compressed bytes to the Framework's inflater.
		private class SourceStream : Stream
		{
			private readonly Engine engine;

			public SourceStream(Engine engine)
			{
				this.engine = engine;
			}

			public override bool CanRead { get { return true; } }
			public override bool CanSeek { get { return false; } }
			public override bool CanWrite { get { return false; } }
			public override long Length { get { throw new NotSupportedException(); } }
			public override long Position { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
			public override void Flush() { }
			public override int Read(byte[] buffer, int offset, int count) { return engine.ReadCompressed(buffer, offset, count); }
			public override long Seek(long offset, SeekOrigin origin) { throw new NotSupportedException(); }
			public override void SetLength(long value) { throw new NotSupportedException(); }
			public override void Write(byte[] buffer, int offset, int count) { throw new NotSupportedException(); }
		}

		// Takes the Framework deflater's output into the state's output buffer.
		private class SinkStream : Stream
		{
			private readonly Engine engine;

			public SinkStream(Engine engine)
			{
				this.engine = engine;
			}

			public override bool CanRead { get { return false; } }
			public override bool CanSeek { get { return false; } }
			public override bool CanWrite { get { return true; } }
			public override long Length { get { throw new NotSupportedException(); } }
			public override long Position { get { throw new NotSupportedException(); } set { throw new NotSupportedException(); } }
			public override void Flush() { }
			public override int Read(byte[] buffer, int offset, int count) { throw new NotSupportedException(); }
			public override long Seek(long offset, SeekOrigin origin) { throw new NotSupportedException(); }
			public override void SetLength(long value) { throw new NotSupportedException(); }
			public override void Write(byte[] buffer, int offset, int count) { engine.Write(buffer, offset, count); }
		}

		private static uint[] crcTable;

		// Starts inflating (the zlib header already read) or deflating into stream.
		public static int Init(ref DeflateState state, EndianStream stream, DFL_MODE_COMPR mode, int level, DFL_WND_SIZE windowSize, int bufferSize, int memLevel)
		{
			if (state.engine == null)
			{
				state.engine = new Engine();
			}
			Engine engine = state.engine;
			engine.stream = stream;
			state.iob = stream;
			state.nMode = mode;
			state.bIsEOD = false;
			if (mode == DFL_MODE_COMPR.DFL_MODE_UNCOMPRESS)
			{
				engine.useCallback = state.pfnDflDataRead != null;
				engine.remaining = state.dwChunkBufSize > 0 ? state.dwChunkBufSize : long.MaxValue;
				engine.inflater = new DeflateStream(new SourceStream(engine), CompressionMode.Decompress, false);
				engine.pendingCount = 0;
			}
			else if (mode == DFL_MODE_COMPR.DFL_MODE_COMPRESS)
			{
				engine.level = level;
				engine.output.buffer_size = Math.Max(bufferSize, 16);
				engine.output.buffer = new byte[engine.output.buffer_size];
				engine.output.length = engine.output.buffer_size;
				engine.output.cur_index = 0;
				engine.output.ios = stream;
			}
			return 0;
		}

		public static int a(ref DeflateState state, EndianStream stream, DFL_MODE_COMPR mode, int level, DFL_WND_SIZE windowSize, int bufferSize, int memLevel)
		{
			return Init(ref state, stream, mode, level, windowSize, bufferSize, memLevel);
		}

		// Inflates until wanted bytes wait to be read or the data ends; available is how many wait.
		public static int Inflate(ref DeflateState state, long wanted, ref long available)
		{
			Engine engine = state.engine;
			available = 0L;
			if (engine == null || engine.inflater == null)
			{
				return 1;
			}
			if (engine.pending.Length < wanted)
			{
				byte[] grown = new byte[wanted];
				Buffer.BlockCopy(engine.pending, 0, grown, 0, engine.pendingCount);
				engine.pending = grown;
			}
			engine.callbackState = state;
			try
			{
				while (engine.pendingCount < wanted && !state.bIsEOD)
				{
					int n = engine.inflater.Read(engine.pending, engine.pendingCount, (int)(wanted - engine.pendingCount));
					if (n <= 0)
					{
						state.bIsEOD = true;
						break;
					}
					engine.pendingCount += n;
				}
			}
			catch (InvalidDataException)
			{
				state.bIsEOD = true;
				state.lpCBreadData = engine.callbackState.lpCBreadData;
				return 1;
			}
			state.lpCBreadData = engine.callbackState.lpCBreadData;
			available = Math.Min(engine.pendingCount, wanted);
			if (state.bIsEOD && engine.pendingCount == 0)
			{
				state.nMode = DFL_MODE_COMPR.DFL_MODE_UNCOMPRESSED;
			}
			return 0;
		}

		public static int a(ref DeflateState state, long wanted, ref long available)
		{
			return Inflate(ref state, wanted, ref available);
		}

		// Copies up to count inflated bytes to buffer at offset.
		public static int ReadOutput(ref DeflateState state, byte[] buffer, long offset, long count)
		{
			Engine engine = state.engine;
			if (engine == null)
			{
				return 1;
			}
			int n = (int)Math.Min(Math.Min(count, engine.pendingCount), buffer.Length - offset);
			if (n > 0)
			{
				Buffer.BlockCopy(engine.pending, 0, buffer, (int)offset, n);
				Buffer.BlockCopy(engine.pending, n, engine.pending, 0, engine.pendingCount - n);
				engine.pendingCount -= n;
			}
			if (state.bIsEOD && engine.pendingCount == 0)
			{
				state.nMode = DFL_MODE_COMPR.DFL_MODE_UNCOMPRESSED;
			}
			return 0;
		}

		public static int a(ref DeflateState state, byte[] buffer, long offset, long count)
		{
			return ReadOutput(ref state, buffer, offset, count);
		}

		// Deflates the rows (or the source buffer) given to _IOdwb_Init into the output buffer and keeps
		// their Adler-32 in pIntPngMemBuf.dwAdler.
		public static int Compress(ref DeflateState state, int chunkSize, ref int written)
		{
			Engine engine = state.engine;
			if (engine == null || state.nMode != DFL_MODE_COMPR.DFL_MODE_COMPRESS)
			{
				return 1;
			}
			if (state.pIntPngMemBuf == null)
			{
				state.pIntPngMemBuf = new DeflateBuffer();
			}
			CompressionLevel level = engine.level == 0 ? CompressionLevel.NoCompression : (engine.level < 6 ? CompressionLevel.Fastest : CompressionLevel.Optimal);
			int adler = 1;
			written = 0;
			using (DeflateStream deflater = new DeflateStream(new SinkStream(engine), level, true))
			{
				if (engine.rowSource != null)
				{
					byte[] row = new byte[engine.rowBytes];
					DeflateBuffer buffer = state.pIntPngMemBuf;
					for (int i = 0; i < engine.rowCount; i++)
					{
						engine.rowSource(ref buffer, i, row, 0, engine.rowBytes);
						adler = a(adler, row, 0, engine.rowBytes);
						deflater.Write(row, 0, engine.rowBytes);
						written += engine.rowBytes;
					}
				}
				else if (engine.source != null)
				{
					adler = a(adler, engine.source, 0, engine.sourceLength);
					deflater.Write(engine.source, 0, engine.sourceLength);
					written += engine.sourceLength;
				}
			}
			state.pIntPngMemBuf.dwAdler = adler;
			return 0;
		}

		public static int a(ref DeflateState state, int chunkSize, ref int written)
		{
			return Compress(ref state, chunkSize, ref written);
		}

		// Ends inflating or deflating; the output buffer is emptied.
		public static int Close(ref DeflateState state)
		{
			Engine engine = state.engine;
			if (engine != null)
			{
				if (state.nMode == DFL_MODE_COMPR.DFL_MODE_COMPRESS)
				{
					engine.Flush();
				}
				if (engine.inflater != null)
				{
					engine.inflater.Dispose();
					engine.inflater = null;
				}
				engine.pendingCount = 0;
			}
			state.nMode = DFL_MODE_COMPR.DFL_MODE_UNCOMPRESSED;
			return 0;
		}

		public static int a(ref DeflateState state)
		{
			return Close(ref state);
		}

		// Adler-32 over count bytes, continuing from adler (1 to start).
		public static int a(int adler, byte[] data, int offset, int count)
		{
			uint s1 = (uint)adler & 0xFFFF;
			uint s2 = ((uint)adler >> 16) & 0xFFFF;
			for (int i = 0; i < count; i++)
			{
				s1 = (s1 + data[offset + i]) % 65521;
				s2 = (s2 + s1) % 65521;
			}
			return (int)((s2 << 16) | s1);
		}

		// CRC-32 (the PNG/zlib polynomial) over count bytes, continuing from the register crc; the
		// caller starts from -1 and inverts the result.
		public static int b(int crc, byte[] data, int offset, int count)
		{
			if (crcTable == null)
			{
				uint[] table = new uint[256];
				for (uint n = 0; n < 256; n++)
				{
					uint c = n;
					for (int k = 0; k < 8; k++)
					{
						c = (c & 1) != 0 ? 0xEDB88320u ^ (c >> 1) : c >> 1;
					}
					table[n] = c;
				}
				crcTable = table;
			}
			uint r = (uint)crc;
			for (int i = 0; i < count; i++)
			{
				r = crcTable[(r ^ data[offset + i]) & 0xFF] ^ (r >> 8);
			}
			return (int)r;
		}
	}
}
