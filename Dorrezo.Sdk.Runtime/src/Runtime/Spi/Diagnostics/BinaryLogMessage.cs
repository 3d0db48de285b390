/*
 * Wraps a byte array that is tagged as an event, a request or a response. ToString writes a
 * bracketed prefix followed by the bytes in Base64, for example "[event:bin:b64] AQID" for bytes
 * 1, 2, 3 tagged as an event with Base64 encoding.
 */
using System;
namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
	public class BinaryLogMessage
	{
		private const String _BinaryLogMessageEvent = "event:bin:";
		private const String _BinaryLogMessageRequest = "request:bin:";
		private const String _BinaryLogMessageResponse = "response:bin:";
		private const String _BinaryLogMessageEncodingBase64 = "b64";


		private BinaryLogMessageType _LogMessageType;
		private BinaryLogMessageEncoding _LogMessageEncoding;
		private byte[] _BinaryMessage;

		public BinaryLogMessage(BinaryLogMessageType type, byte[] message)
		{
			_LogMessageType = type;
			// The array reference is stored directly, so later changes to the caller's array show
			// up in ToString.
			_BinaryMessage = message;
		}

		public byte[] GetBinaryMessage()
		{
			return _BinaryMessage;
		}

		public BinaryLogMessageType LogMessageType
		{
			get { return _LogMessageType; }
			set { _LogMessageType = value; }
		}

		public BinaryLogMessageEncoding LogMessageEncoding
		{
			get { return _LogMessageEncoding; }
			set { _LogMessageEncoding = value; }
		}

		public override string ToString()
		{
			String output = "[";

			if (_LogMessageType == BinaryLogMessageType.Event)
			{
				output += _BinaryLogMessageEvent;
			}
			else if (_LogMessageType == BinaryLogMessageType.Request)
			{
				output += _BinaryLogMessageRequest;
			}
			else if (_LogMessageType == BinaryLogMessageType.Response)
			{
				output += _BinaryLogMessageResponse;
			}

			// The "b64" tag appears only when Base64 encoding is set, yet the bytes are always
			// written as Base64.
			if (_LogMessageEncoding == BinaryLogMessageEncoding.Base64)
			{
				output += _BinaryLogMessageEncodingBase64;
			}

			output += "] ";
			// A null message makes Convert.ToBase64String throw ArgumentNullException.
			output += Convert.ToBase64String(_BinaryMessage);

			return output;
		}

		public static BinaryLogMessage Parse(String message)
		{
			return null;
		}


	}
}
