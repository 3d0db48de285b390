using System;
using System.IO;

namespace Dorrezo.Sdk.Common
{
	/// <summary>
	/// This class exposes binary content through a byte array.
	/// </summary>
	[Serializable]
	public class ByteArrayBinaryData : BinaryData
	{
		/// <summary>
		/// Null until SetBytes is called; GetBytes then returns null and the stream and file
		/// methods fail.
		/// </summary>
		private byte[] _Data = null;

		/// <summary>
		/// Returns the binary content of the instance as a <see cref="Stream"/>.
		/// <para>
		/// This property is not used if this content is not stored externally. If it is stored externally,
		/// and if no external resolver was specified, this property throws an <see cref="InvalidOperationException"/>.
		/// </para>
		/// </summary>
		/// <returns>the binary content as a <see cref="Stream"/></returns>
		public override Stream GetDataStream()
		{
			// The stream wraps the held array, so no bytes are copied and each call starts at
			// position zero.
			return new MemoryStream(_Data);
		}

		/// <summary>
		/// Returns the binary content of the instance as a byte array.
		/// <para>
		/// This property is not used when the content is stored externally. If it is stored externally,
		/// and if no external resolver was specified, this property throws an <see cref="InvalidOperationException"/>.
		/// </para>
		/// </summary>
		/// <returns>the binary content as a byte array</returns>
		public override byte[] GetBytes()
		{
			// Returns the held array itself, so changes by the caller alter this instance's
			// content.
			return _Data;
		}

		/// <summary>
		/// Sets the binary content.
		/// </summary>
		/// <param name="data">the binary content as a byte array</param>
		public void SetBytes(byte[] data)
		{
			// Keeps the caller's array without copying; later changes to it show through GetBytes
			// and the stream.
			_Data = data;
		}

		/// <summary>
		/// Writes the binary content of the instance to the specified file.
		/// </summary>
		/// <param name="fullFileName">Specifies the full name (path + file name) of the file to write the 
		/// binary content to.</param>
		/// <exception cref="UnauthorizedAccessException">Unauthorized access to file</exception>
		/// <exception cref="DirectoryNotFoundException">Failed to write DICOM image to file.
		///<para>
		/// The specified folder in the given file name does not exist.
		/// </para>
		/// </exception>
		/// <exception cref="IOException">Failed to write DICOM image to file</exception>
		/// <exception cref="NotSupportedException">Failed to write DICOM image to file.
		///<para>
		/// The given file name is incorrectly formatted.
		/// </para>
		/// </exception>
		public override void WriteToFile(string fullFileName)
		{
			// Creates or overwrites the whole file in one call.
			File.WriteAllBytes(fullFileName, _Data);
		}
	}
}
