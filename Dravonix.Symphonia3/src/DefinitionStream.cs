using System;
using System.IO;

namespace Dravonix.Symphonia3
{
	/// <summary>
	/// This is the core stream used when reading a .Definition.Set file.
	/// All the reading is done Big-Endian.
	/// </summary>
	internal sealed class DefinitionStream
	{
        // Fix a 2K byte buffer to avoid memory fragmentatation issues.
		static private readonly int BUFFER_SIZE = 2048; // These plate files are always small, 2K should be plenty
		
		///////////////////////////////////////////////////////////////////
		//
		// Basic read operations - native endianness in MSG.Def.Set is Big-Endian
		//

		internal bool ReadBoolean()
		{
			if (ReadByte() != 0)
				return true;
			return false;
		}

		internal int ReadInt()
		{
			// Bytes are combined most significant first, e.g. 00 00 01 02 gives 258.
			int retVal = ReadByte() << 24;
			retVal |= ReadByte() << 16;
			retVal |= ReadByte() << 8;
			retVal |= ReadByte();

			return retVal;
		}

		internal short ReadShort()
		{
			// Built as unsigned then cast, so FF FE reads as -2.
			ushort retVal = (ushort) (ReadByte() << 8);
			retVal |= ReadByte();
			return (short) retVal;
		}

		private char ReadChar()
		{
			return (char)ReadByte();
		}

		internal string ReadString()
		{
            // The length is signed, so a length above 32767 comes back negative and the array
            // allocation throws.
            short length = this.ReadShort();
			if (length == 0)
				return "";			
			char[] chars = new char[length];
			for (int i=0; i < length; i++)
				chars[i] = this.ReadChar();
			return new string(chars);
		}

		internal string ReadWideString()
		{
            short length = this.ReadShort();
			if (length == 0)
				return "";			
			char[] chars = new char[length];
			for (int i=0; i < length; i++)
				chars[i] = (char) this.ReadShort();
			return new string(chars);
		}

		/// <summary>
		/// Variable-length count: one byte under 0xFF, else a 2-byte value under 0xFFFF, else a
		/// full 4-byte int; e.g. FF 01 00 gives 256.
		/// </summary>
		internal int ReadSmallInt()
		{
			int retVal = this.ReadByte();
			if (retVal != 0xFF)
				return retVal;
			retVal = (ushort) this.ReadShort();
			if (retVal != 0xFFFF)
				return retVal;
			return this.ReadInt();
		}

		internal double ReadDouble()
		{
			// Bytes are read in file order and reversed on little-endian machines, so the result
			// matches the file like the other big-endian reads.
			byte[] doubleAsInts = new byte[8];
			doubleAsInts[0] = this.ReadByte();
			doubleAsInts[1] = this.ReadByte();
			doubleAsInts[2] = this.ReadByte();
			doubleAsInts[3] = this.ReadByte();
			doubleAsInts[4] = this.ReadByte();
			doubleAsInts[5] = this.ReadByte();
			doubleAsInts[6] = this.ReadByte();
			doubleAsInts[7] = this.ReadByte();
			if (BitConverter.IsLittleEndian)
				Array.Reverse(doubleAsInts);
			return BitConverter.ToDouble(doubleAsInts,0);
		}

		internal byte ReadByte()
		{           
            //if we've exhausted the buffer, refill it
			if (this.m_index >= this.m_length)
			{
				this.m_index = 0;
				this.m_length = this.m_istream.Read(this.m_buf, 0, this.m_buf.Length);
				if (0 == this.m_length)
					throw new EndOfStreamException();				
			}

            this.m_index++;
			return this.m_buf[this.m_index - 1];
		}

		internal DefinitionStream(string filename)
		{
			m_index = 0;
			m_buf = new byte[BUFFER_SIZE];
			this.m_istream = new FileStream(filename, FileMode.Open, FileAccess.Read);
			// The first fill is done eagerly, so an empty stream leaves m_length at zero and the
			// first ReadByte throws.
			this.m_length = this.m_istream.Read(this.m_buf, 0, this.m_buf.Length);
		}

		internal DefinitionStream(FileInfo f)
		{
			m_index = 0;
			m_buf = new byte[BUFFER_SIZE];
			this.m_istream = new FileStream(f.FullName, FileMode.Open, FileAccess.Read);
			this.m_length = this.m_istream.Read(this.m_buf, 0, this.m_buf.Length);
		}

		internal DefinitionStream(Stream istream)
		{
			m_index = 0;
			m_buf = new byte[BUFFER_SIZE];
			this.m_istream = istream;
			this.m_length = this.m_istream.Read(this.m_buf, 0, this.m_buf.Length);
		}
		
		///////////////////////////////////////////////////////////////////
		//
		// Private members
		//

		private Stream m_istream;

		// Internal efficient buffer
		private byte[] m_buf;
		private int m_index;
		private int m_length;
	}

}
