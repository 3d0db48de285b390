using System;
using System.Text;
using System.IO;
using ImageGear.Core;

namespace ImageGear.Core
{
    /// <summary>
    /// Initializes a new instance of the ImGearResolution class. 
    /// </summary>
    public struct ImGearResolution : IImGearResolution
    {
        /// <summary>
        /// Each axis holds a density per unit as a fraction, for example 300/1 with INCHES.
        /// </summary>
        private int m_XNumerator, m_XDenominator;
        private int m_YNumerator, m_YDenominator;
        private ImGearResolutionUnits m_Units;
        
        /// <summary>
        /// Both axes start at 0/1. A default-constructed struct has zero denominators instead,
        /// which ConvertUnits replaces with 1.
        /// </summary>
        public ImGearResolution(ImGearResolutionUnits units) {
            m_Units = units;
            m_XNumerator = m_YNumerator = 0;
            m_XDenominator = m_YDenominator = 1;
        }

        public ImGearResolution(int numeratorX, int denominatorX, int numeratorY, int denominatorY, ImGearResolutionUnits units) {
            m_Units = units;
            m_XNumerator = numeratorX;
            m_XDenominator = denominatorX;
            m_YNumerator = numeratorY;
            m_YDenominator = denominatorY;
        }

        /// <summary>
        /// Copies all five values from any IImGearResolution.
        /// </summary>
        internal ImGearResolution(IImGearResolution resolution)
        {
            m_Units = resolution.Units;
            m_XNumerator = resolution.XNumerator;
            m_XDenominator = resolution.XDenominator;
            m_YNumerator = resolution.YNumerator;
            m_YDenominator = resolution.YDenominator;
        }

        /// <summary>
        /// Gets or sets the XNumerator.<br/>
        /// Required, type: int.<br/>
        /// </summary>
        public int XNumerator {
            get { return m_XNumerator; }
            set { m_XNumerator = value; }
        }

        /// <summary>
        /// Gets or sets the XDenominator. <br/>
        /// Required, type: int.<br/>
        /// </summary>
        public int XDenominator {
            get { return m_XDenominator; }
            set { m_XDenominator = value; }
        }

        /// <summary>
        /// Gets or sets the YNumerator.<br/>
        /// Required, type: int.<br/>
        /// </summary>
        public int YNumerator {
            get { return m_YNumerator; }
            set { m_YNumerator = value; }
        }

        /// <summary>
        /// Gets or sets the YDenominator.<br/>
        /// Required, type: int.<br/>
        /// </summary>
        public int YDenominator {
            get { return m_YDenominator; }
            set { m_YDenominator = value; }
        }

        /// <summary>
        /// Gets or sets the resolution units.<br/>
        /// Required, type: ImGearResolutionUnits.<br/>
        /// </summary>
        /// <remarks>
        /// Compile-time values for resolution units:
        /// - IG_NO_ABS_RESOLUTION - resolution unit is undefined.
        /// - IG_INCH_RESOLUTION - resolution unit is an inch.
        /// - IG_METER_RESOLUTION - resolution unit is a m.
        /// - IG_TEN_INCH_RESOLUTION - resolution unit is 10 inch.
        /// - IG_TEN_CM_RESOLUTION - resolution unit is 10 cm.
        /// </remarks>
        public ImGearResolutionUnits Units {
            get { return m_Units; }
            set { m_Units = value; }
        }
        
        /// <summary>
        /// Function converts image resolution to a new dimension unit.
        /// </summary>
        /// <param name="newUnits">New unit to set resolution in.</param>
        public void ConvertUnits(ImGearResolutionUnits newUnits)
        {
            // Zero denominators become 1 so the divisions below cannot divide by zero. This step
            // and the rounding below run even when the units end up unchanged.
            if (m_XDenominator == 0)
            {
                m_XDenominator = 1;
            }
            if (m_YDenominator == 0)
            {
                m_YDenominator = 1;
            }
            // Large fractions are reduced to a rounded whole number over 1 before the multipliers
            // below are applied. For example, 60001/200 becomes (int)(300.005 + 0.5) = 300, over
            // 1.
            if (m_XNumerator > 50000 || m_XDenominator > 50000)
            {
                m_XNumerator = (int)((double)m_XNumerator / m_XDenominator + 0.5);
                m_XDenominator = 1;
            }
            if (m_YNumerator > 50000 || m_YDenominator > 50000)
            {
                m_YNumerator = (int)((double)m_YNumerator / m_YDenominator + 0.5);
                m_YDenominator = 1;
            }

            // Converting to NO_ABS, or to the current unit, keeps the units and applies only the
            // normalisation above.
            if (newUnits == ImGearResolutionUnits.NO_ABS || m_Units == newUnits)
            {
                return;
            }
            // A resolution with no absolute unit carries only the X:Y ratio. It is rescaled so
            // that Y is 72000000/1000000 = 72 and X keeps the ratio: X 2/1 and Y 1/1 give X
            // 144000000/1000000 = 144. The value then converts as if it were in inches, since
            // NO_ABS shares the INCHES cases below. A zero on either axis resets both axes to 0/1.
            if (m_Units == ImGearResolutionUnits.NO_ABS)
            {
                if (XNumerator == 0 || YNumerator == 0)
                {
                    m_XNumerator = m_YNumerator = 0;
                    m_XDenominator = m_YDenominator = 1;
                }
                else
                {
                    m_XNumerator = (int)(7.2E+07 * ((double)m_XNumerator / m_XDenominator) / ((double)m_YNumerator / m_YDenominator));
                    m_XDenominator = 1000000;
                    m_YNumerator = 72000000;
                    m_YDenominator = 1000000;
                }
            }

            switch (newUnits)
            {
                // A NO_ABS source has no case here, so its rescaled values are kept as inches.
                case ImGearResolutionUnits.INCHES:
                switch (m_Units)
                {
                    // 1 m = 39.37 in, so a per-meter value is multiplied by 100/3937. For example,
                    // 11811 per meter gives 1181100/3937 = 300 per inch.
                    case ImGearResolutionUnits.METERS:
                    m_XNumerator *= 100;
                    m_XDenominator *= 3937;
                    m_YNumerator *= 100;
                    m_YDenominator *= 3937;
                    break;

                    // 1 in = 2.54 cm, so multiply by 254/100.
                    case ImGearResolutionUnits.CENTIMETERS:
                    m_XNumerator *= 254;
                    m_XDenominator *= 100;
                    m_YNumerator *= 254;
                    m_YDenominator *= 100;
                    break;

                    // Per ten inches becomes per inch by dividing by 10.
                    case ImGearResolutionUnits.TEN_INCHES:
                    m_XDenominator *= 10;
                    m_YDenominator *= 10;
                    break;

                    // Divide by 10 for the tenfold unit, then multiply by 2.54, giving 254/1000.
                    case ImGearResolutionUnits.TEN_CENTIMETERS:
                    m_XNumerator *= 254;
                    m_XDenominator *= 1000;
                    m_YNumerator *= 254;
                    m_YDenominator *= 1000;
                    break;
                }
                break;

                case ImGearResolutionUnits.METERS:
                switch (m_Units)
                {
                    case ImGearResolutionUnits.NO_ABS:
                    case ImGearResolutionUnits.INCHES:
                    // Multiplying by 10000 would overflow an int above about 214748. Past 200000,
                    // the value is instead rounded to a whole number, 39.37 * value + 0.5, over 1.
                    // Below that, 300/1 becomes 3000000/254, about 11811 per meter.
                    if (m_XNumerator > 200000)
                    {
                        m_XNumerator = (int)(39.37 * ((double)m_XNumerator / m_XDenominator) + 0.5);
                        m_XDenominator = 1;
                    }
                    else
                    {
                        m_XNumerator *= 10000;
                        m_XDenominator *= 254;
                    }
                    if (m_YNumerator > 200000)
                    {
                        m_YNumerator = (int)(39.37 * ((double)m_YNumerator / m_YDenominator) + 0.5);
                        m_YDenominator = 1;
                    }
                    else
                    {
                        m_YNumerator *= 10000;
                        m_YDenominator *= 254;
                    }
                    break;

                    // A meter holds 100 cm.
                    case ImGearResolutionUnits.CENTIMETERS:
                    m_XNumerator *= 100;
                    m_YNumerator *= 100;
                    break;

                    // 10 in = 0.254 m, so multiply by 1000/254.
                    case ImGearResolutionUnits.TEN_INCHES:
                    m_XNumerator *= 1000;
                    m_XDenominator *= 254;
                    m_YNumerator *= 1000;
                    m_YDenominator *= 254;
                    break;

                    // 10 cm = 0.1 m, so multiply by 10.
                    case ImGearResolutionUnits.TEN_CENTIMETERS:
                    m_XNumerator *= 10;
                    m_YNumerator *= 10;
                    break;
                }
                break;

                case ImGearResolutionUnits.CENTIMETERS:
                switch (m_Units)
                {
                    // Divide by 2.54, written as 100/254. A numerator too large to multiply is
                    // scaled directly, keeping its denominator.
                    case ImGearResolutionUnits.NO_ABS:
                    case ImGearResolutionUnits.INCHES:
                    if (m_XNumerator > int.MaxValue / 100)
                    {
                        m_XNumerator = (int)((double)m_XNumerator * 100 / 254 + 0.5);
                    }
                    else
                    {
                        m_XNumerator *= 100;
                        m_XDenominator *= 254;
                    }
                    if (m_YNumerator > int.MaxValue / 100)
                    {
                        m_YNumerator = (int)((double)m_YNumerator * 100 / 254 + 0.5);
                    }
                    else
                    {
                        m_YNumerator *= 100;
                        m_YDenominator *= 254;
                    }
                    break;

                    // Per meter becomes per centimeter by dividing by 100.
                    case ImGearResolutionUnits.METERS:
                    m_XDenominator *= 100;
                    m_YDenominator *= 100;
                    break;

                    // 10 in = 25.4 cm, so multiply by 10/254.
                    case ImGearResolutionUnits.TEN_INCHES:
                    m_XNumerator *= 10;
                    m_XDenominator *= 254;
                    m_YNumerator *= 10;
                    m_YDenominator *= 254;
                    break;

                    // Per ten centimeters becomes per centimeter by dividing by 10.
                    case ImGearResolutionUnits.TEN_CENTIMETERS:
                    m_XDenominator *= 10;
                    m_YDenominator *= 10;
                    break;
                }
                break;

                case ImGearResolutionUnits.TEN_INCHES:
                switch (m_Units)
                {
                    // Ten inches hold 10 times as many pixels as one inch.
                    case ImGearResolutionUnits.NO_ABS:
                    case ImGearResolutionUnits.INCHES:
                    m_XNumerator *= 10;
                    m_YNumerator *= 10;
                    break;

                    // 10 in = 0.254 m, and 0.254 = 1000/3937.
                    case ImGearResolutionUnits.METERS:
                    m_XNumerator *= 1000;
                    m_XDenominator *= 3937;
                    m_YNumerator *= 1000;
                    m_YDenominator *= 3937;
                    break;

                    // 10 in = 25.4 cm, so multiply by 254/10.
                    case ImGearResolutionUnits.CENTIMETERS:
                    m_XNumerator *= 254;
                    m_XDenominator *= 10;
                    m_YNumerator *= 254;
                    m_YDenominator *= 10;
                    break;

                    // 10 in is 2.54 times 10 cm, so multiply by 254/100.
                    case ImGearResolutionUnits.TEN_CENTIMETERS:
                    m_XNumerator *= 254;
                    m_XDenominator *= 100;
                    m_YNumerator *= 254;
                    m_YDenominator *= 100;
                    break;
                }
                break;

                case ImGearResolutionUnits.TEN_CENTIMETERS:
                switch (m_Units)
                {
                    // 10 cm = 3.937 in, so multiply by 1000/254. A numerator too large to
                    // multiply is scaled directly, keeping its denominator.
                    case ImGearResolutionUnits.NO_ABS:
                    case ImGearResolutionUnits.INCHES:
                    if (m_XNumerator > int.MaxValue / 1000)
                    {
                        m_XNumerator = (int)((double)m_XNumerator * 1000 / 254 + 0.5);
                    }
                    else
                    {
                        m_XNumerator *= 1000;
                        m_XDenominator *= 254;
                    }
                    if (m_YNumerator > int.MaxValue / 1000)
                    {
                        m_YNumerator = (int)((double)m_YNumerator * 1000 / 254 + 0.5);
                    }
                    else
                    {
                        m_YNumerator *= 1000;
                        m_YDenominator *= 254;
                    }
                    break;

                    // 10 cm is a tenth of a meter.
                    case ImGearResolutionUnits.METERS:
                    m_XDenominator *= 10;
                    m_YDenominator *= 10;
                    break;

                    // 10 cm is ten centimeters.
                    case ImGearResolutionUnits.CENTIMETERS:
                    m_XNumerator *= 10;
                    m_YNumerator *= 10;
                    break;

                    // 10 cm = 0.3937 times 10 in, so multiply by 100/254.
                    case ImGearResolutionUnits.TEN_INCHES:
                    m_XNumerator *= 100;
                    m_XDenominator *= 254;
                    m_YNumerator *= 100;
                    m_YDenominator *= 254;
                    break;
                }
                break;
            }

            m_Units = newUnits;
        }
    }
}

namespace App.Metadata
{
    /// <summary>
    /// Every member throws ObjectDisposedException once the stream is disposed.
    /// </summary>
    internal class SeekableStream : EndianStream
    {
        private Stream m_BaseIO = null;
        private bool m_disposed = false;
        private bool m_OwnStream = true;

        public SeekableStream(Stream ioStream, IGByteOrder byteOrder, bool OwnBaseIO)
            : base(byteOrder)
        {
            // Only seekable streams are accepted.
            if(!ioStream.CanSeek)
            {
                ImGearException.ThrowError(ImGearErrorCodes.PARAMETER_HAS_INVALID_VALUE, "Streams without seeking capabilities areare not supposed to be operated.");
            }
            // BufferedStream, MemoryStream and FileStream are used as given, and any other stream
            // is wrapped in a BufferedStream.
            if(isBufferedStream(ioStream))
            {
                m_BaseIO = ioStream;
            }
            else
            {
                m_BaseIO = new BufferedStream(ioStream);
            }
            // The base stream is closed on disposal only when owned; otherwise it is just
            // released. Closing a BufferedStream wrapper also closes the caller's stream
            // underneath it.
            m_OwnStream = OwnBaseIO;
        }

        /// <summary>
        /// Finalizer; performs no clean-up of its own.
        /// </summary>
        ~SeekableStream()      
        {
        }

        /// <summary>
        /// Dispose(bool disposing) executes in two distinct scenarios.
        /// If disposing equals true, the method has been called directly
        /// or indirectly by a user's code. Managed and unmanaged resources
        /// can be disposed.
        /// If disposing equals false, the method has been called by the 
        /// runtime from inside the finalizer and you should not reference 
        /// other objects. Only unmanaged resources can be disposed.
        /// </summary>
        /// <param name="disposing">Flag marks whether object is going to be disposed.</param>
        protected override void Dispose(bool disposing)
        {
            // Check to see if Dispose has already been called.
            if(!this.m_disposed)
            {
                try
                {
                    // If disposing equals true, dispose all managed 
                    // and unmanaged resources.
                    if(disposing)
                    {
                        // dispose managed resources
                        if(m_OwnStream && m_BaseIO != null)
                        {
                            m_BaseIO.Close();
                        }
                        else if(m_BaseIO is BufferedStream && m_BaseIO.CanWrite)
                        {
                            m_BaseIO.Flush();
                        }
                        m_BaseIO = null;
                    }
                    // Note disposing has been done.
                    m_disposed = true;
                }
                finally
                {
                    base.Dispose(disposing);
                }
            }
        }


        /// <summary>
        /// Seeks to the start before clearing the length, which leaves an empty stream at position
        /// 0.
        /// </summary>
        internal override void Truncate()
        {
            Seek(0, IGSeekOrigin.BEGIN);
            m_BaseIO.SetLength(0);
        }

        public override Stream BaseIO
        {
            get
            {
                if(this.m_disposed)
                {
                    throw new ObjectDisposedException(GetType().ToString());
                }
                // Flushes first so bytes still held in the buffer reach the underlying stream
                // before the caller uses it directly.
                Flush();
                return m_BaseIO;
            }
        }

        /// <summary> 
        /// Sets or gets the position within the current global stream. 
        /// </summary> 
        /// <remarks> 
        /// If you try to set the position to a negative number, an <see cref="System.ArgumentOutOfRangeException">exception</see> 
        /// will be thrown. 
        /// If you try to move the position beyond the end of the global stream, 
        /// <see cref="System.IO.IOException">exception</see> will be thrown. To avoid this situation, 
        /// assign a new length to the global stream prior to setting the stream position beyond the end of the stream. 
        /// </remarks> 
        /// <exception cref="System.IO.IOException">An I/O error, such as the specified position is out of range, occurs.</exception> 
        /// <exception cref="System.ArgumentOutOfRangeException">The specified position is out of range.</exception> 
        /// <include file='CoreAPIDoc.xml' path='Core/BaseIO/Position/property[@name="Position"]/*' /> 
        public override long Position
        {
            get
            {
                if(this.m_disposed)
                {
                    throw new ObjectDisposedException(GetType().ToString());
                }
                return m_BaseIO.Position;
            }
            set
            {
                if(this.m_disposed)
                {
                    throw new ObjectDisposedException(GetType().ToString());
                }
                m_BaseIO.Position = value;
            }
        }

        /// <summary>
        /// Sets or gets the length of this BaseIO stream in bytes. If requested length is less than 
        /// current length, data will be truncated. If requested length is more than current length, ace space i
        /// filled with zeroes. After changing length of this BaseIO stream, position of the global stream 
        /// remains the same, i.e. position of this BaseIO stream remains the same. 
        /// </summary>
        public override long Length
        {
            get
            {
                if(this.m_disposed)
                {
                    throw new ObjectDisposedException(GetType().ToString());
                }
                return m_BaseIO.Length;
            }
            set
            {
                if(this.m_disposed)
                {
                    throw new ObjectDisposedException(GetType().ToString());
                }
                m_BaseIO.SetLength(value);
            }
        }

        /// <summary>
        /// CheckLength function determines whether this BaseIOStream has specified length.
        /// </summary>
        /// <param name="length">Quantity of bytes to be checked for availability.</param>
        /// <returns>Boolean function returns true in case if BaseIOStream length is more or equal than 
        /// specified or false otherwise.</returns>
        public override bool CheckLength(long length)
        {
            if(this.m_disposed)
            {
                throw new ObjectDisposedException(GetType().ToString());
            }
            return (Length >= length);
        }

        /// <summary> 
        /// Moves the position within the current global stream 
        /// </summary> 
        /// <remarks>This method sets local position, i.e. position of this instance, but it also sets position 
        /// of global stream. Therefore, if you create two instances of, say, MemoryBaseIO, passing to each of 
        /// them different global stream, local position of one will not affect global position of another, 
        /// and vise versa. On the other hand, if you create two instances of, say, FileBaseIO, passing the 
        /// same global stream (that is, pass the very same instance to the constructor), local position of one 
        /// WILL affect global position of another, and vise versa. 
        /// </remarks> 
        /// <exception cref="System.ArgumentOutOfRangeException">Specified location is out of range.</exception> 
        /// <exception cref="System.IO.IOException">An I/O error, such as the specified position is out of range, occurs.</exception> 
        /// <include file='CoreAPIDoc.xml' path='Core/BaseIO/Seek/method[@name="Seek"]/*' /> 
        public override long Seek(long offset, IGSeekOrigin origin)
        {
            if(this.m_disposed)
            {
                throw new ObjectDisposedException(GetType().ToString());
            }
            // The cast relies on IGSeekOrigin having the same numeric values as SeekOrigin.
            return m_BaseIO.Seek(offset, (SeekOrigin) origin);
        }

        /// <summary>
        /// Flushes the instance and the underlying global stream.
        /// </summary>
        public override void Flush()
        {
            if(this.m_disposed)
            {
                throw new ObjectDisposedException(GetType().ToString());
            }
            m_BaseIO.Flush();
        }

        /// <summary>
        /// Reads 1 byte from the BaseIO stream.
        /// </summary>
        /// <returns>The byte read from the stream.</returns>
        public override byte ReadByte()
        {
            if(this.m_disposed)
            {
                throw new ObjectDisposedException(GetType().ToString());
            }
            int res = m_BaseIO.ReadByte();
            // End of stream throws instead of returning a sentinel value.
            if(res == -1)
            {
                throw new EndOfStreamException();
            }
            return (byte) res;
        }

        /// <summary> 
        /// Reads a byte array from the underlying global stream. 
        /// The quantity of bytes to be read is specified in the <PARAM name="quantity"/>. 
        /// The first byte to be written into is specified by the <PARAM name="offset"/>. 
        /// </summary> 
        /// <remarks> 
        /// The Read method reads exactly quantity bytes from the stream, and stores them in the 
        /// buffer beginning at offset. 
        /// <P> 
        /// If the stream ends before the requested number of bytes has been read, an 
        /// <see cref="System.IO.EndOfStreamException"/> is thrown. 
        /// </P> 
        /// </remarks> 
        /// <param name="buffer">Array of bytes to write to.</param> 
        /// <param name="offset">Offset in the array to start writing at.</param> 
        /// <param name="quantity">Number of bytes to read.</param> 
        /// <include file='CoreAPIDoc.xml' path='Core/BaseIO/Read/method[@name="Read"]/*' /> 
        public override void Read(byte[] buffer, int offset, int quantity)
        {
            if(this.m_disposed)
            {
                throw new ObjectDisposedException(GetType().ToString());
            }
            
            int total = 0;
            // Stream.Read may return fewer bytes than asked, so reading repeats until quantity is
            // met. A zero-byte read before that means end of stream. A quantity of 0 reads nothing
            // and does not throw.
            do
            {
                int l = m_BaseIO.Read(buffer, offset + total, (quantity - total));
                
                if((l == 0) && (total != quantity))
                {
                    throw new EndOfStreamException();
                }
                total += l;
            }
            while(total < quantity);
        }

        /// <summary> 
        /// Reads a byte array from the underlying global stream. 
        /// The quantity of bytes to be read is specified in the <PARAM name="quantity"/>. 
        /// The first byte to be written into is specified by the <PARAM name="offset"/>. 
        /// </summary> 
        /// <remarks> 
        /// The Read method reads up to quantity bytes from the stream, and stores them in the 
        /// buffer beginning at offset. The process reads as many bytes as are available, 
        /// up to this maximum, and the actual number of bytes read is returned. 
        /// </remarks> 
        /// <param name="buffer">Array of bytes to write to.</param> 
        /// <param name="offset">Offset in the array to start writing at.</param> 
        /// <param name="quantity">Number of bytes to read.</param> 
        /// <returns>Integer value of the actual number of bytes read.</returns> 
        /// <include file='CoreAPIDoc.xml' path='Core/BaseIO/ReadMax/method[@name="ReadMax"]/*' /> 
        public override int ReadMax(byte[] buffer, int offset, int quantity)
        {
            if(this.m_disposed)
            {
                throw new ObjectDisposedException(GetType().ToString());
            }

            // A single read with no retry. It may return fewer than quantity bytes, and 0 at end
            // of stream, without throwing.
            return m_BaseIO.Read(buffer, offset, quantity);
        }

        /// <summary> 
        /// Writes a byte array into the underlying global stream. 
        /// The quantity of bytes to be written is specified in the <PARAM name="quantity"/>. 
        /// The first byte to be written is specified by the <PARAM name="offset"/>. 
        /// </summary> 
        /// <exception cref="System.ArgumentNullException">Parameter buffer is null.</exception> 
        /// <exception cref="System.ArgumentOutOfRangeException">Start position or quantity is out of range.</exception> 
        /// <include file='CoreAPIDoc.xml' path='Core/BaseIO/Write/method[@name="Write"]/*' /> 
        public override void Write(byte[] buffer, int offset, int quantity)
        {
            if(this.m_disposed)
            {
                throw new ObjectDisposedException(GetType().ToString());
            }
            m_BaseIO.Write(buffer, offset, (int) quantity);
        }

        private static bool isBufferedStream(Stream stream)
        {
            return (stream is BufferedStream) || (stream is System.IO.MemoryStream) || (stream is System.IO.FileStream);
        }
    }

    internal class Utf16Stream : SeekableStream
    {
        public Utf16Stream(Stream ioStream, IGByteOrder byteOrder, bool OwnBaseIO)
         :base(ioStream, byteOrder, OwnBaseIO)
        {
        }
        
        /// <summary>
        /// Reads UNICODE encoded string from the stream.
        /// The first 4 bytes is a length info. 
        /// </summary>
        /// <returns>The read string.</returns>
        public string ReadUtf16String()
        {
            // The length is read as unsigned so a negative value cannot pass the check below.
            uint length = (uint) ReadInt32();
            // Each character takes two bytes. A count larger than the remaining bytes throws
            // before anything is allocated.
            long available = (Length - Position) / 2;
            if(length > available)
            {
                throw new EndOfStreamException();
            }
            // The capacity is clamped to the int range.
            StringBuilder sb = new StringBuilder((int)Math.Min((long)length, (long)int.MaxValue));
            for(; length > 0; length--)
            {
               byte[] buf = ReadBytes(2);
               // Each code unit is built high byte first, whatever byte order the stream was
               // created with. The bytes 0x00 0x41 give 'A'.
               sb.Append((char)(buf[0] << 8 | buf[1]));
            }
            return sb.ToString();
        }

    }
}
