using System;
using System.IO;

namespace Dorrezo.Sdk.Common
{

	/// <summary>
	/// Base class used by binary content.
	/// </summary>
	[Serializable]
	public abstract class BinaryData
	{
		/// <summary>
		/// Hidden constructor so classes cannot implement this interface without inheriting from this
		/// class.
		/// </summary>
		protected internal BinaryData()
		{
		}

		/// <summary>
		/// Returns the binary content of the instance as a <see cref="Stream"/>.
		/// <para>
		/// This property is not used if this content is not stored externally. If it is stored externally,
		/// and if no external resolver was specified, this property throws an <see cref="InvalidOperationException"/>.
		/// </para>
		/// </summary>
		/// <returns>the binary content as a <see cref="Stream"/></returns>
		public abstract Stream GetDataStream();
		/// <summary>
		/// Returns the binary content of the instance as a byte array.
		/// <para>
		/// This property is not used when the content is stored externally. If it is stored externally,
		/// and if no external resolver was specified, this property throws an <see cref="InvalidOperationException"/>.
		/// </para>
		/// </summary>
		/// <returns>the binary content as a byte array</returns>
		public abstract byte[] GetBytes();
		/// <summary>
		/// Writes the binary content of the instance to the specified file.
		/// </summary>
		/// <param name="fullFileName">Specifies the full name (path + file name) of the file to write the 
		/// binary content to.</param>
		public abstract void WriteToFile(string fullFileName);
	}
}
