using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace Drarivan.AdvancedPsdKit.Psd {
	/// <summary>
	/// PSB file reader and writer.
	/// </summary>
	internal class PsbFileFormat : PsdFileFormat {
		public PsbFileFormat() {
		}
		/// <summary>
		/// Initialize internal values.
		/// </summary>
		internal override void Initialize() {
			// Name, description and extensions come from resource ids.
			m_Format = ImGearFormats.Psb;
			m_Name = Resources.GetString(12004);
			m_Description = Resources.GetString(12011);
			m_DefaultExtensions = Resources.GetString(12030);
		}
		/// <summary>
		/// Recognize file format of Adobe Photoshop document type.
		/// </summary>
		/// <param name="stream">User's defined input stream to recognize data source</param>
		/// <returns>true if format is recognized</returns>
		public override bool Recognize(IG_IOStream stream) {
			bool found = false;
			// CanRead asks for 4 bytes, but six are read next and byte 5 is indexed, so a stream
			// holding 4 or 5 bytes depends on how ReadBytes pads or throws.
			if (stream.CanRead(4L)) {
				Byte[] headerData = stream.ReadBytes(6);
				if ((headerData[0] == '8') && (headerData[1] == 'B') && (headerData[2] == 'P') && (headerData[3] == 'S')) {
					// Only version 2 is accepted here; the version sits big-endian in bytes 4 and
					// 5, so byte 5 alone decides it and byte 4 is not checked.
					if (headerData[5] == 2) {
						found = true;
					}
				}
			}
			return found;
		}

		/// <summary>
		/// Low-level writing implementation.
		/// Writes to the open IG_IOStream stream by stream write methods.
		/// </summary>
		/// <param name="page">User's defined input page to store</param>
		/// <param name="stream">User's defined output stream to store data source</param>
		/// <param name="pageNumber">User's defined output stream specified page number to start writing</param>
		/// <param name="compression">Specific user's compression to use. If 0, saves in user's ReasterPage compression.</param>
		/// <param name="savingMode">Defines whether the image will be stored opened or detached from the File Format to make no effect on stream that remains opened.</param>
		/// <param name="options">Additional saving options. If null, returns default values.</param>
		/// <param name="monitor">Saving procedure callback monitor to track progress and to take cancel from User.</param>
		public override void StoreData(ImGearRasterPage page, IG_IOStream stream, int pageNumber, 
										ImGearCompressions compression, ImGearSavingModes savingMode,
										ImGearSaveOptions options, ImGearFileFormatCallbackMonitor monitor) {
			// The trailing 2 is the version written into the header, the same value Recognize
			// requires, so pages saved here are recognized as this type.
			StoreDataInternal(page, stream, pageNumber, compression, savingMode, options, monitor, 2);
		}
	}
}
