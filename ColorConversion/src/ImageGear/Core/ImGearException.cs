using System;

namespace ImageGear.Core
{
	/// <summary>
	/// The error the library raises: an error code with its description and up to two values that
	/// tell which argument or position failed.
	/// </summary>
	public class ImGearException : Exception
	{
		ImGearErrorCodes m_errCode;
		int m_value1;
		int m_value2;

		public ImGearException(ImGearErrorCodes errCode, string description, int value1, int value2)
			: base(description)
		{
			m_errCode = errCode;
			m_value1 = value1;
			m_value2 = value2;
		}

		public ImGearErrorCodes ErrorCode
		{
			get { return m_errCode; }
		}

		public int Value1
		{
			get { return m_value1; }
		}

		public int Value2
		{
			get { return m_value2; }
		}

		public static void ThrowError(ImGearErrorCodes errCode)
		{
			ThrowError(errCode, errCode.ToString(), 0, 0);
		}

		public static void ThrowError(ImGearErrorCodes errCode, string description)
		{
			ThrowError(errCode, description, 0, 0);
		}

		public static void ThrowError(ImGearErrorCodes errCode, string description, int value1)
		{
			ThrowError(errCode, description, value1, 0);
		}

		public static void ThrowError(ImGearErrorCodes errCode, string description, int value1, int value2)
		{
			throw new ImGearException(errCode, description, value1, value2);
		}
	}
}
