using System;
using System.IO;
using System.Security.Permissions;
using ImageGear.Core;
using ImageGear.Formats;
using ImageGear.Vector;

namespace A
{
	/// <summary>
	/// Base format provider for CAD drawings read and written by the native CAD library.
	/// </summary>
	[PermissionSetAttribute(SecurityAction.Assert, Name="FullTrust")]
    internal abstract class ImGearCADProvider : XZ
	{
		/// <summary>
		/// Registers the control parameters first, so that HO can read all six of them by name.
		/// </summary>
		internal ImGearCADProvider()
		{
			InitControlParameters();
        }

        /// <summary>
        /// Shared by every CAD provider and by the ImGearCAD create methods. All calls into the
        /// native library go through this one lock.
        /// </summary>
        public static object LockObject = new object(); // lock object

		/// <summary>
		/// The keys registered here must match the keys HO reads. Defaults are BGR colour space,
		/// auto-detect off and flags 0. HO casts each value back to int, bool or string, so a
		/// parameter set to any other type makes HO throw InvalidCastException.
		/// </summary>
		private void InitControlParameters()
		{
			G.B(new ImGearControlParameter(JZD.B(2065), (object)((int)ImGearColorSpaceIDs.ImGearColorSpaceBGR)));
			G.B(new ImGearControlParameter(JZD.B(2076), (object)""));
			G.B(new ImGearControlParameter(JZD.B(2093), (object)false));
			G.B(new ImGearControlParameter(JZD.B(2114), (object)((int)0)));
			G.B(new ImGearControlParameter(JZD.B(2133), (object)""));
			G.B(new ImGearControlParameter(JZD.B(2150), (object)JZD.B(2165)));
		}

		/// <summary>
		/// Create a new Format Options structure instance
		/// </summary>
		/// <returns>A new instance of the structure or class, as appropriate</returns>
		public override TZ HO()
		{
            // Builds a new options object on each call, so later changes to the control parameters
            // do not alter options already handed out.
            ImGearCADOptions options = new ImGearCADOptions();
			options.ColorSpace = (int)G.GetByName(JZD.B(2065)).Value;
			options.AutoDetect = (bool)G.GetByName(JZD.B(2093)).Value;
			options.Output = (string)G.GetByName(JZD.B(2076)).Value;
			options.Flags = (int)G.GetByName(JZD.B(2114)).Value;
			options.DwgVersion = (string)G.GetByName(JZD.B(2133)).Value;
			options.DotNetLib = (string)G.GetByName(JZD.B(2150)).Value;

			return options;
		}

		/// <summary>
		/// This method returns the number of pages in a multi-page file.
		/// </summary>
		/// <param name="stream">Stream from which the method will retrieve the page count.</param>
		/// <param name="options">structure or class containing specific loading options.</param>
		/// <returns>Page count.</returns>
		public override int ON(KF stream, TZ options)
		{
			// CAD file formats only understand 1 page.
			return 1;
        }

        /// <summary>
        /// This method loads and decodes an image from a stream.
        /// </summary>
        /// <remarks>
        /// 	<para>The initial read position of the stream is the start of the file or data stream
        /// to be parsed for loading into a <see cref="ImageGear.Core.ImGearPage">ImGearPage</see> instance.</para>
        /// </remarks>
        /// <overloads>
        /// 	<para>Provides methods for loading an ImGearPage object from a source data stream.</para>
        /// </overloads>
        /// <param name="stream">
        /// 	<para>A Stream that contains the encoded image data (an image file).</para>
        /// </param>
        /// <param name="page">
        /// 	<para>A 0-based page index into the multi-page image to start decoding (where 0 is the first page).</para>
        /// </param>
        /// <param name="loadOp">structure </param>
        /// <param name="options">structure or class containing specific loading options.</param>
        /// <returns>
        /// A reference to an <see cref="ImageGear.Core.ImGearPage">ImGearPage</see> object that will be the
        /// loaded page.
        /// </returns>
        /// <see cref="ImageGear.Core.ImGearPage">ImGearPage Class</see>
        [PermissionSetAttribute(SecurityAction.Assert, Name = "FullTrust")]
        public override ImGearPage CO(KF stream, int page, CN loadOp, TZ options)
        {
            // Loading is serialized with every other native call through the shared lock.
            lock (ImGearCADProvider.LockObject)
            {
                return this.LoadPage(stream, page, loadOp , options);
            }

        }
        /// <summary>
        /// This method loads and decodes an image from a stream.
        /// </summary>
        /// <returns>
        /// A reference to an <see cref="ImageGear.Core.ImGearRasterPage">ImGearRasterPage</see> object that will be the
        /// loaded page.
        /// </returns>
        /// <param name="stream"></param>
        /// <param name="page"></param>
        /// <param name="loadOp"></param>
        /// <param name="options"></param>
        /// <see cref="ImageGear.Core.ImGearRasterPage">ImGearRasterPage Class</see>
        public override ImGearRasterPage DO(KF stream, int page, CN loadOp, TZ options)
        {
            //In general vector file formats are not rasterized when they are opened.
            ImGearException.ThrowError(ImGearErrorCodes.ImGearErrorUnsupportedOperation);

            return null;
        }

        /// <summary>
        /// This method loads and decodes an image from a stream.
        /// </summary>
        /// <remarks>
        /// 	<para>The initial read position of the stream is the start of the file or data stream
        /// to be parsed for loading into a <see cref="ImageGear.Core.ImGearDocument">ImGearDocument</see> instance.</para>
        /// </remarks>
        /// <returns>
        /// A reference to an <see cref="ImageGear.Core.ImGearDocument">ImGearDocument</see> object that will be the
        /// loaded document.
        /// </returns>
        /// <param name="stream">          <para>A Stream that contains the encoded image data (a file).</para>
        /// </param>
        /// <param name="startPage">	   <para>A 0-based page index into the multi-page image to start decoding (where 0 is the first page).</para>
        /// </param>
        /// <param name="endPage">	 <para>A 0-based page index into the multi-page image to end decoding (where 0 is the first page).</para>
        /// </param>
        /// <param name="loadOp">structure </param>
        /// <param name="options">structure or class containing specific loading options.</param>
        [PermissionSetAttribute(SecurityAction.Assert, Name = "FullTrust")]
        public override ImGearDocument EO(KF stream, int startPage, int endPage, CN loadOp, TZ options)
        {
            // The whole document load runs under a single lock acquisition. LoadPage itself takes
            // no lock.
            lock (ImGearCADProvider.LockObject)
            {
                return this.LoadDocument(stream, startPage, endPage, loadOp, options);
            }

        }

        /// <summary>
        /// This method determines whether a particular page, with its current display options,
        /// can be saved as a certain image data format.
        /// </summary>
        /// <returns>
        /// Returns a <strong>Boolean</strong> <em>value</em> of <strong>true</strong> or <strong>false</strong> depending on if the page (with the current display options in page.DisplayOptions),
        /// can be saved in the given compression setting.
        /// </returns>
        /// <param name="page">The <see cref="ImageGear.Core.ImGearPage">ImGearPage</see>, with a current set of DisplayOptions, to be
        ///  tested for possible saving as the given compression type.</param>
        /// <param name="compression">A valid <see cref="ImageGear.Formats.ImGearCompressions">ImGearCompressions Enumeration</see> value (such as JBIG, Huffman, etc.) that 
        /// is to be tested for validity with the given page.</param>
        /// <param name="saveOp">structure</param>
        public override bool UN(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOp)
        {
            //Vector files do not support compression
            return true;
        }

        /// <summary>
        /// This method saves image data as an image file.
        /// </summary>
        /// <remarks>
        /// 	<para>No <see cref="ImageGear.Formats.ImGearSaveModes">ImGearSaveModes.Modify</see> or <see cref="ImageGear.Formats.ImGearSaveModes">ImGearSaveModes.Destroy</see> should be passed to this method.</para>
        /// 	<para>
        /// The initial write position of the stream is the start of the file or data stream
        /// that is to be formatted before saving the specified <see cref="ImageGear.Core.ImGearPage">ImGearPage</see> object.</para>
        /// </remarks>
        /// <overloads>
        /// 	<para>Provides methods for saving and ImGearPage object in a stream.</para>
        /// </overloads>
        /// <param name="page">    <para>An <see cref="ImageGear.Core.ImGearPage">ImGearPage</see> object containing the image data (can be a multi-page document if the image format and compression type supports it).</para>
        /// </param>
        /// <param name="stream">
        /// 	<para>A Stream as the destination stream for the encoded image data (an image file).</para>
        /// </param>
        /// <param name="pageIndex">
        /// 	<para>A 0-based page index into the multi-page image where the page will be saved (where 0 is the first page).
        /// This parameter is ignored if ImGearSaveModes.Append is specified as the save mode.</para>
        /// </param>
        /// <param name="compression">
        /// 	<para>ImGearCompressions type to compress the image data.</para>
        /// </param>
        /// <param name="mode">
        /// 	<para>The specific ImGearSaveMode to use in saving the data.</para>
        /// </param>
        /// <param name="saveOp">structure </param>
        /// <param name="options">structure or class containing specific saving options.</param>
        /// <see cref="ImageGear.Core.ImGearPage">ImGearPage Class</see>
        /// <see cref="ImageGear.Formats.ImGearCompressions">ImGearCompressions</see>
        /// <see cref="ImageGear.Formats.ImGearSaveModes">ImGearSaveModes</see>
        [PermissionSetAttribute(SecurityAction.Assert, Name = "FullTrust")]
        public override void FO(ImGearPage page, KF stream, int pageIndex, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOp, TZ options)
        {
            // Saving is serialized with every other native call through the shared lock.
            lock (ImGearCADProvider.LockObject)
            {
                this.SavePage(page, stream, pageIndex, compression, mode, saveOp, options);
            }
        }

        /// <summary>
        /// This method saves image data as an image file.
        /// </summary>
        /// <param name="document"></param>
        /// <param name="stream"></param>
        /// <param name="pageIndex"></param>
        /// <param name="compression"></param>
        /// <param name="mode"></param>
        /// <param name="saveOp"></param>
        /// <param name="options"></param>
        public override void GO(ImGearDocument document, KF stream, int pageIndex, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOp, TZ options)
        {
            //In general vector file formats are not rasterized in order to be saved.
            ImGearException.ThrowError(ImGearErrorCodes.ImGearErrorUnsupportedOperation);
        }

        #region Private methods
        private ImGearPage LoadPage(KF stream, int page, CN loadOp, TZ options)
        {
            // Loads one drawing with the native reader. The page and loadOp arguments are not
            // used, so every call reads the drawing from the stream again. Returns null when the
            // reader succeeds but hands back no image pointer.
            int i, j;
            ImGearVectPage newPage = null;

            int err = -1;
            CMD cadInfo = new CMD();
            // The 1024 bytes match exactly the 256 palette entries of 4 bytes each that are read
            // back below.
            cadInfo.E = new byte[1024];
            cadInfo.E[0] = 9;
            ImGearCADOptions Options = (ImGearCADOptions)options;

            // Both pointers start at zero. F is checked after the call to decide whether a page is
            // built at all.
            cadInfo.F = IntPtr.Zero;
            cadInfo.G = IntPtr.Zero;

            // For a file stream, the native reader opens the file by its Name. The stream's
            // current position is ignored, and nothing is read through the stream.
            if (stream.OB is FileStream)
            {
                FileStream pFileStream = (FileStream)stream.OB;
                // AutoDetect is passed as -1 when on and as 0 when off.
                err = ImGearCADNative.Read(pFileStream.Name, Options.ColorSpace, Options.Output, Options.AutoDetect ? -1 : 0, Options.Flags, Options.DwgVersion, ref cadInfo);
            }
            else
            {
                // Any other stream is buffered in full. The array is sized by Length and filled
                // from the current position, then passed to the native memory reader.
                Stream pStream = stream.OB;
                byte[] imageBytes = new byte[pStream.Length];
                pStream.Read(imageBytes, 0, imageBytes.Length);

                err = ImGearCADNative.ReadMemory(imageBytes, imageBytes.Length, Options.ColorSpace, Options.Output, Options.AutoDetect ? -1 : 0, Options.Flags, Options.DwgVersion, ref cadInfo);
            }

            // On failure, only the last entry in the native error list is reported. Its message
            // bytes go through DMD.B into a file-cannot-read error.
            if (err != 0)
            {
                int len = 0;
                byte[] data = new byte[1024];

                ImGearCADNative.GetError((ImGearCADNative.GetErrorCount() - 1), ref len, data, data.Length);
                ImGearException.ThrowError(ImGearErrorCodes.ImGearErrorFileCannotRead, DMD.B(data));
            }

            if (cadInfo.F != IntPtr.Zero)
            {
                int[] bpp;
                // RGB gets three 8-bit channels; every other colour space gets one 8-bit channel.
                if (cadInfo.C == (int)ImGearColorSpaceIDs.ImGearColorSpaceRGB)
                    bpp = new int[3];
                else
                    bpp = new int[1];

                for (i = 0; i < bpp.Length; i++) bpp[i] = 8;

                newPage = new ImGearVectPage(cadInfo.A, cadInfo.B, new ImGearColorSpace((ImGearColorSpaceIDs)cadInfo.C), bpp);
                newPage.BB.A = cadInfo.F;

                // Indexed pages take their palette from E, 4 bytes per entry, in the order red,
                // green, blue, reserved. For example, entry 1 reads E[4] to E[7], and entry 255
                // ends at E[1023].
                if (cadInfo.C == (int)ImGearColorSpaceIDs.ImGearColorSpaceIndexed)
                {
                    //The image pointer locates an 8 bit image, and this
                    //is whatever colorspace it says it is. Fill out the palette
                    //so this is all obvious
                    newPage.DIB.Palette = new ImGearRGBQuad[256];

                    for (i = 0, j = 0; i < 256; i++)
                    {
                        newPage.DIB.Palette[i].Red = cadInfo.E[j++];
                        newPage.DIB.Palette[i].Green = cadInfo.E[j++];
                        newPage.DIB.Palette[i].Blue = cadInfo.E[j++];
                        newPage.DIB.Palette[i].Reserved = cadInfo.E[j++];
                    }
                }
            }

            return newPage;
        }

        private ImGearDocument LoadDocument(KF stream, int startPage, int endPage, CN loadOp, TZ options)
        {
            // endPage is exclusive, and a negative endPage means up to the count returned by
            // this.ON(stream). Pages that come back null are skipped, so the document can hold
            // fewer pages than the range asked for.
            ImGearDocument doc = new ImGearDocument();

            if (endPage < 0)
                endPage = this.ON(stream);

            for (int i = startPage; i < endPage; i++)
            {
                ImGearPage page = this.LoadPage(stream, i, loadOp, options);

                if (page != null)
                    doc.Pages.Add(page);
            }

            return doc;
        }

        /// <summary>
        /// The base version leaves dest and destLength unchanged. Each concrete provider overrides
        /// it and passes its own native format code.
        /// </summary>
        internal virtual int WriteBuffer(IntPtr sourceCadBuffer, ref IntPtr dest, ref int destLength, string licencePtr)
        {
            return 0;
        }

        /// <summary>
        /// Only a vector page with a non-zero native drawing buffer writes anything. A vector page
        /// without a buffer returns without writing, and any other page type raises an
        /// input-null-or-corrupt error.
        /// </summary>
        private void SavePage(ImGearPage page, KF stream, int pageIndex, ImGearCompressions compression, ImGearSavingModes mode, ImGearSaveOptions saveOp, TZ options)
        {
            ImGearLicense.E(true);
            if (page is ImGearVectPage)
            {
                ImGearVectPage vecpage = (ImGearVectPage)page;
                IntPtr sourceCadBuffer = vecpage.VectorData.A;

                if (sourceCadBuffer != IntPtr.Zero)
                {
                    ImGearCADOptions cadoptions = (ImGearCADOptions)options;
                    IntPtr cbufPtr = IntPtr.Zero;
                    int bufLength = 0;
                    // The DotNetLib option is what the native writer receives as its licence
                    // string.
                    WriteBuffer(sourceCadBuffer, ref cbufPtr, ref bufLength, cadoptions.DotNetLib);

                    // The native buffer is copied into managed memory before BufferDestroy
                    // releases it. Reversing these two calls would copy from freed memory.
                    byte[] retval = new byte[bufLength];
                    ImGearCADNative.BufferCopyTo(cbufPtr, retval);
                    ImGearCADNative.BufferDestroy(cbufPtr);


                    // The whole encoded drawing goes out through XB. pageIndex, compression, mode
                    // and saveOp are not used.
                    stream.XB(retval, 0, retval.Length);
                    return;
                }
            }
            else
                ImGearException.ThrowError(ImGearErrorCodes.ImGearErrorInputImageNullOrCorrupt, JZD.B(2182));
        }
        #endregion

    }
}
