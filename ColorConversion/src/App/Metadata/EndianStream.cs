/*
 * Reads and writes fixed-size numbers over a stream in a chosen byte order, and leaves the actual
 * storage to subclasses. The static factories wrap a Stream, a file or a byte array. They pick
 * SeekableStream for seekable input and SpoolingStream otherwise, and use the machine's native
 * order by default. Every typed helper encodes or decodes through one shared scratch array and
 * then calls the abstract Read or Write, so calls on one instance must not overlap. Disposing
 * releases that scratch array, after which the typed helpers can no longer be used.
 */
using ImageGear.Core;
using System;
using System.IO;

namespace App.Metadata
{
	internal abstract class EndianStream : System.IDisposable
	{
		/// <summary>
		/// Default order for every wrap and open factory below; callers set ByteOrder to handle
		/// data in the other order.
		/// </summary>
		protected static readonly IGByteOrder NativeByteOrder
			= BitConverter.IsLittleEndian ? IGByteOrder.LITTLE_ENDIAN : IGByteOrder.BIG_ENDIAN;

		/// <summary>
		/// Large enough for the widest value handled here, an 8-byte long or double.
		/// </summary>
		private static readonly int ScratchSize = 10;
		/// <summary>
		/// Serves as the FileStream buffer size and as the initial capacity of the temporary
		/// MemoryStream.
		/// </summary>
		private static readonly int BufferSize = 4096;

		private IGByteOrder byteOrder;
		private byte[] scratch;

		internal abstract void Truncate ();

		public abstract Stream BaseIO { get; }
		public abstract long Position { get; set; }
		public abstract long Length { get; set; }
		public abstract bool CheckLength (long length);
		public abstract long Seek (long offset, IGSeekOrigin origin);
		public abstract void Flush ();
		public abstract void Read (byte[] buffer, int offset, int quantity);
		public abstract int ReadMax (byte[] buffer, int offset, int quantity);
		public abstract void Write (byte[] buffer, int offset, int quantity);

		protected EndianStream (IGByteOrder order)
		{
			byteOrder = order;
			scratch = new byte[ScratchSize];
		}

		public static EndianStream WrapStream (Stream stream)
		{
			return WrapStreamDefault (stream);
		}

		public static EndianStream WrapStreamDefault (Stream stream)
		{
			return WrapStreamWithOrder (stream, NativeByteOrder, false);
		}

		public static EndianStream WrapStreamOwned (Stream stream, bool ownsStream)
		{
			return WrapStreamWithOrder (stream, NativeByteOrder, ownsStream);
		}

		public static EndianStream WrapStreamWithOrder (Stream stream, IGByteOrder order, bool ownsStream)
		{
			// A stream that cannot seek gets the spooling wrapper, which copies the data in the
			// background so that Seek and Position still work over it.
			if (!stream.CanSeek)
			{
				return new SpoolingStream (stream, order, ownsStream);
			}
			return new SeekableStream (stream, order, ownsStream);
		}

		public static EndianStream OpenFile (string path, IGStreamMode mode, IGStreamAccess access, IGStreamShare share)
		{
			// The mode, access and share values are passed by plain numeric casts to their
			// System.IO counterparts, and the new FileStream is marked as owned by the wrapper.
			return WrapStreamOwned (new FileStream (path, (FileMode) mode, (FileAccess) access, (FileShare) share, BufferSize), true);
		}

		public static EndianStream OpenBuffer (byte[] buffer, int offset, int count, IGStreamAccess access)
		{
			// The MemoryStream covers only count bytes from offset and is writable unless READ
			// access is requested.
			return WrapStreamOwned (new MemoryStream (buffer, offset, count, !(IGStreamAccess.READ == access)), true);
		}

		public static EndianStream OpenBytes (byte[] buffer)
		{
			return WrapStreamOwned (new MemoryStream (buffer), true);
		}

		public static EndianStream CreateTempStream ()
		{
			// The 4096 is only an initial capacity; the MemoryStream grows as data is written.
			return WrapStreamOwned (new MemoryStream (BufferSize), true);
		}

		~EndianStream ()
		{
			Dispose (false);
		}

		internal void CopyTo (EndianStream target)
		{
			// Length is measured by seeking to the end, which on the spooling wrapper waits for
			// the whole download. The data lands at the target's current position, and this stream
			// is left at its end.
			Seek (0L, IGSeekOrigin.END);
			int length = (int) Position;
			Seek (0L, IGSeekOrigin.BEGIN);
			byte[] data = ReadBytes (length);
			target.Flush ();
			target.WriteBytes (data);
			target.Flush ();
		}

		public IGByteOrder ByteOrder
		{
			get
			{
				return byteOrder;
			}

			set
			{
				byteOrder = value;
			}
		}

		public virtual byte ReadByte ()
		{
			Read (scratch, 0, 1);
			return scratch[0];
		}

		public short ReadInt16 ()
		{
			Read (scratch, 0, 2);
			return ByteConverter.ReadInt16 (scratch, 0, byteOrder);
		}

		public int ReadInt32 ()
		{
			Read (scratch, 0, 4);
			return ByteConverter.ReadInt32 (scratch, 0, byteOrder);
		}

		public long ReadInt64 ()
		{
			Read (scratch, 0, 8);
			return ByteConverter.ReadInt64 (scratch, 0, byteOrder);
		}

		public float ReadSingle ()
		{
			Read (scratch, 0, 4);
			return ByteConverter.ReadSingle (scratch, 0);
		}

		public double ReadDouble ()
		{
			Read (scratch, 0, 8);
			return ByteConverter.ReadDouble (scratch, 0);
		}

		public byte[] ReadBytes (int count)
		{
			byte[] data = new byte[count];
			// When CheckLength reports fewer than count bytes remaining, nothing is read and the
			// position stays where it was; the caller gets a zero-filled array of the requested
			// size instead of an exception.
			if (CheckLength (Position + count))
			{
				Read (data, 0, count);
			}
			return data;
		}

		public void ReadInt16Array (short[] values, int offset, int count)
		{
			for (int index = 0; index < count; index++)
			{
				values[offset + index] = ReadInt16 ();
			}
		}

		public void ReadInt32Array (int[] values, int offset, int count)
		{
			for (int index = 0; index < count; index++)
			{
				values[offset + index] = ReadInt32 ();
			}
		}

		public void WriteByteValue (byte value)
		{
			scratch[0] = value;
			Write (scratch, 0, 1);
		}

		public void WriteSByte (sbyte value)
		{
			scratch[0] = (byte) value;
			Write (scratch, 0, 1);
		}

		public void WriteInt16 (short value)
		{
			ByteConverter.WriteInt16 (value, scratch, 0, byteOrder);
			Write (scratch, 0, 2);
		}

		public void WriteUInt16 (ushort value)
		{
			ByteConverter.WriteUInt16 (value, scratch, 0, byteOrder);
			Write (scratch, 0, 2);
		}

		public void WriteInt32 (int value)
		{
			ByteConverter.WriteInt32 (value, scratch, 0, byteOrder);
			Write (scratch, 0, 4);
		}

		public void WriteUInt32 (uint value)
		{
			ByteConverter.WriteUInt32 (value, scratch, 0, byteOrder);
			Write (scratch, 0, 4);
		}

		public void WriteInt64 (long value)
		{
			ByteConverter.WriteInt64 (value, scratch, 0, byteOrder);
			Write (scratch, 0, 8);
		}

		public void WriteSingle (float value)
		{
			ByteConverter.WriteSingle (value, scratch, 0);
			Write (scratch, 0, 4);
		}

		public void WriteDouble (double value)
		{
			ByteConverter.WriteDouble (value, scratch, 0);
			Write (scratch, 0, 8);
		}

		public void WriteBytes (byte[] data)
		{
			Write (data, 0, data.Length);
		}

		/// <summary>
		/// Each element is encoded into scratch in the current ByteOrder and written separately, so
		/// count elements cost count Write calls.
		/// </summary>
		public void WriteInt16Array (short[] values, int offset, int count)
		{
			for (int index = 0; index < count; index++)
			{
				ByteConverter.WriteInt16 (values[offset + index], scratch, 0, byteOrder);
				Write (scratch, 0, 2);
			}
		}

		public void WriteInt32Array (int[] values, int offset, int count)
		{
			for (int index = 0; index < count; index++)
			{
				ByteConverter.WriteInt32 (values[offset + index], scratch, 0, byteOrder);
				Write (scratch, 0, 4);
			}
		}

		public void Dispose ()
		{
			Dispose (true);
			// Dispose(true) lets subclasses release their resources; suppressing the finalizer
			// stops a later Dispose(false) from running.
			System.GC.SuppressFinalize (this);
		}

		protected virtual void Dispose (bool disposing)
		{
			// Only the scratch buffer belongs to the base; subclasses release their own state and
			// then call this.
			scratch = null;
		}
	}
}
