using System;
using System.IO;
using System.Xml;
using System.Xml.Serialization;
using System.Text;
using System.IO.Compression;


namespace GalraNo.NextMD
{
	/// <summary>
	/// Handles the de/serialization and de/compression of messages 
	/// passed in and out of the Adapter. Adapter clients will need to
	/// adhear to these transportation requirements.
	/// </summary>
	public class MessageEncoder
	{
		public class CompressionConstants
		{
			public const string GZIP = "GZIP";
			public const string None = "None";
		}

		private long m_BytesAfterCompression;
		private long m_BytesBeforeCompression;
		private long m_BytesAfterDecompression;
		private long m_BytesBeforeDecompression;
		private string m_Compression;

		public MessageEncoder()
		{
			m_Compression = CompressionConstants.None;

			// -1 means no message has been encoded yet. The decompression counters start at 0
			// until Decode runs.
			m_BytesAfterCompression = -1;
			m_BytesBeforeCompression = -1;
		}

		/// <summary>
		/// Get the bytes after you compress a message
		/// </summary>
		public long BytesAfterCompression
		{
			get
			{
				return m_BytesAfterCompression;
			}
		}

		/// <summary>
		/// Get the bytes before you compress a message 
		/// </summary>
		public long BytesBeforeCompression
		{
			get
			{
				return m_BytesBeforeCompression;
			}
		}

		/// <summary>
		/// Get the bytes after you decompress a message
		/// </summary>
		public long BytesAfterDecompression
		{
			get
			{
				return m_BytesAfterDecompression;
			}
		}

		/// <summary>
		/// Get the bytes before you decompress a message 
		/// </summary>
		public long BytesBeforeDecompression
		{
			get
			{
				return m_BytesBeforeDecompression;
			}
		}

		/// <summary>
		/// Either "GZIP" or "NONE". The client may specify a value of "GZIP"
		/// to collapse the size of the messages exchanged with the server.
		/// </summary>
		public string Compression
		{
			get
			{
				return m_Compression;
			}
			set
			{
				// An empty string is rejected here too, even though the message only mentions
				// null.
				if(value == null || value == String.Empty)
					throw new ArgumentException("The value may not be null");

				if(value.Equals(CompressionConstants.GZIP, StringComparison.OrdinalIgnoreCase) ||
					value.Equals(CompressionConstants.None, StringComparison.OrdinalIgnoreCase))
				{
					// The value is stored as given, so "gzip" is kept lowercase. Later checks
					// therefore compare without regard to case.
					m_Compression = value;
				}
				else
				{
					throw new ArgumentException(
						String.Format("The value must be one of the following: {0}, {1}", CompressionConstants.GZIP, CompressionConstants.None));
				}
			}
		}


		/// <summary>
		/// This function reads an incoming stream and decompresses it as designated by the m_Compression field,
		/// then returns the message to the caller.
		/// </summary>
		/// <param name="request">Raw stream from the client containing its request or
		/// the server's response.</param>
		/// <returns>The plain decompressed XML response or request.</returns>
		public byte[] Decode(Stream request)
		{
			if(request == null)
				throw new ArgumentException("The parameter may not be null");

			m_BytesAfterDecompression = -1;
			m_BytesBeforeDecompression = -1;

			// create a place to hold our processed data
			byte[] returnValue = ReadStream(request);
			
			// An empty body returns at once without decompressing; both decompression counters
			// stay -1.
			if(returnValue.Length == 0)
				return returnValue;

			m_BytesBeforeDecompression = returnValue.Length;

			//decompress the message
			if(!String.IsNullOrEmpty(m_Compression) && m_Compression.Equals(CompressionConstants.GZIP,StringComparison.OrdinalIgnoreCase))
			{
				returnValue = UtilityFunctions.DecompressByteArray(returnValue);
			}

			m_BytesAfterDecompression = returnValue.Length;
			return returnValue;
		}

		/// <summary>
		/// Given a message on its way in, this function will perform the conversion from
		/// a stream to an xml document and then from an XmlDocument to an object
		/// </summary>
		/// <param name="request">Message buffer passed into the DCOM wrapper</param>
		/// <param name="t">The type of the message or response passed back and forth.</param>
		/// <returns>The deserialized object, or null for an empty message.</returns>
		public object DecodeAndDeserialize(Stream request, Type t)
		{
			if(request == null)
				throw new ArgumentException("The parameter may not be null");

			byte[] returnValue = Decode(request);

			// An empty message yields null rather than a deserialization error.
			if(returnValue.Length == 0)
				return null;

			XmlSerializer serializer = new XmlSerializer(t);
			return serializer.Deserialize(new MemoryStream(returnValue));
		}

		public T DecodeAndDeserialize<T>(Stream request) where T : class
		{
			if(request == null)
				throw new ArgumentException("The parameter may not be null");

			byte[] returnValue = Decode(request);

			// default(T) here is null, because T is constrained to a class.
			if(returnValue.Length == 0)
				return default(T);

			XmlSerializer serializer = new XmlSerializer(typeof(T));
			return (T)serializer.Deserialize(new MemoryStream(returnValue));
		}

		/// <summary>
		/// Given a response objects that holds the response from the server
		/// this will perform one set of outputs to process into an XML document which
		/// will be delivered across the DCOM wrapper and interpretted by the adapter client
		/// </summary>
		/// <param name="responseObject">The object to encode</param>
		/// <param name="writeTo">A location to write the stream of data belonging to the incoming object</param>
		public void SerializeAndEncode(object responseObject, Stream writeTo)
		{
			if(responseObject == null)
				throw new ArgumentException("responseObject may not be null");

			if(writeTo == null)
				throw new ArgumentException("writeTo may not be null");

			//write the xml out as UTF8
			MemoryStream responseStream = new MemoryStream();
			XmlWriterSettings xmlOutputOptions = new XmlWriterSettings();
			xmlOutputOptions.Encoding = Encoding.UTF8;
			XmlWriter xw = XmlWriter.Create(responseStream,xmlOutputOptions);

			// serialize the object into the XmlWriter
			XmlSerializer ser = new XmlSerializer(responseObject.GetType());
			ser.Serialize(xw, responseObject);
			// The writer must be flushed before reading; otherwise buffered XML is missing from
			// the bytes.
			xw.Flush();

			// Rewind so ReadStream reads from the start of the XML.
			responseStream.Position = 0;
			byte[] outBytes = ReadStream(responseStream);
			Encode(outBytes,writeTo);
		}

		public void Encode(byte[] message, Stream writeTo)
		{
			if(message == null)
				throw new ArgumentException("message may not be null");

			if(writeTo == null)
				throw new ArgumentException("writeTo may not be null");

			if(message.Length == 0)
			{
				// An empty message writes nothing to writeTo, and both counters are set to 0.
				m_BytesAfterCompression = 0;
				m_BytesBeforeCompression = 0;
				return;
			}

			m_BytesAfterCompression = -1;
			m_BytesBeforeCompression = -1;

			byte[] returnValue = message;

			m_BytesBeforeCompression = returnValue.Length;

			//compress the message if compression is enabled
			if(!String.IsNullOrEmpty(m_Compression) && m_Compression.Equals(CompressionConstants.GZIP,StringComparison.OrdinalIgnoreCase))
			{
				returnValue = UtilityFunctions.CompressByteArray(returnValue);
			}

			m_BytesAfterCompression = returnValue.Length;

			//write it
			writeTo.Write(returnValue,0,returnValue.Length);
		}

		private static byte[] ReadStream(Stream source)
		{
			// Reads one byte at a time; the BufferedStream keeps each ReadByte from hitting the
			// source directly. Reads to end of stream and leaves it open.
			Stream input = source is BufferedStream ? source : new BufferedStream(source);

			MemoryStream output = new MemoryStream();
			int i = input.ReadByte();
			while(i != -1)
			{
				output.WriteByte((byte)i);
				i = input.ReadByte();
			}

			return output.ToArray();
		}
	}
}
