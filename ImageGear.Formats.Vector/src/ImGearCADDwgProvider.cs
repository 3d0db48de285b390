using System;
using ImageGear.Core;
using ImageGear.Formats;

namespace A
{
	/// <summary>
	/// Format provider for DWG drawings.
	/// </summary>
	internal class ImGearCADDwgProvider : ImGearCADProvider
	{
		public ImGearCADDwgProvider() : base()
		{
			this.InitFormatInfo();
		}

		private void InitFormatInfo()
		{
			this.A = ImGearFormats.ImGearCADFormat;
			B = JZD.B(2269);
			C = JZD.B(2276);
			D = JZD.B(2307);
			F = JZD.B(2318);
        }

        /// <overloads>
        /// Method used to determine if the passed stream's contain image data that can be loaded by this exact format object.
        /// </overloads>
        /// <summary>
        /// This method detects whether the provided image data supports this particular
        /// format.
        /// </summary>
        /// <remarks>
        /// 	<para>The format needs to decide if the given data in the passed stream qualifies as its given graphics format material. In other cases the stream might contain an image the format can never possibly load.</para>
        /// </remarks>
        /// <param name="stream">
        /// 	<para>A Stream that contains the image data of an unknown graphic format that is to be asked as to acceptability as the implementing ImGearFormat.</para>
        /// </param>
        /// <returns>
        /// Returns a <strong>Boolean</strong> <em>value</em> of true or false depending on if the data in the specified stream meets the requirements
        /// of the implementing graphic format.
        /// </returns>
        public override bool BO(KF stream)
        {
            // Detection also calls into the native library, so it takes the shared lock.
            lock (ImGearCADProvider.LockObject)
            {
                return this.DetectFormat(stream);
            }
        }

        /// <summary>
        /// Reads a fixed 256-byte header and passes it to the native DWG detector; any nonzero
        /// result counts as a match. Bytes that VB does not fill stay zero, so a short stream is
        /// still passed as 256 bytes. SB(0, DZ.A) runs before the result is returned.
        /// </summary>
        private bool DetectFormat(KF stream)
		{
			byte[] headerBytes = new byte[256];
			stream.VB(headerBytes, 0, 256);

			bool isDXF = (ImGearCADNative.DwgDetect(IntPtr.Zero, headerBytes, 256) == 0) ? false : true;
			stream.SB(0, DZ.A);

			return isDXF;
        }

		/// <summary>
		/// Passes format code 0 to the native writer; the DXF provider passes 1.
		/// </summary>
		internal override int WriteBuffer(IntPtr source, ref IntPtr dest, ref int len, string licencePtr)
		{
			return ImGearCADNative.Write(source, ref dest, ref len, licencePtr, 0);
		}
	}
}
