/*
 * Provides a load-only DGN format: the constructor registers two control parameters and the format
 * names, HO copies those parameters into an ImGearLoadOptionDGN, and BO hands file recognition to
 * ZYD.DB. CO and EO both go through CheckLoadPage, which asks YUD for a native canvas, lets a ZYD
 * codec draw the requested page onto it and wraps the canvas in an ImGearVectPage. The page count
 * is one for every file, DO, FO and GO throw ERR_NOT_SUPPORTED, and UN answers false for any save
 * request.
 */
namespace A
{
    using System;
    using ImageGear.Core;
    using ImageGear.Formats;
    using ImageGear.Vector;

    /// <summary>
    /// Load options read by CheckLoadPage, which casts its options argument to this type, so
    /// options of any other type fail that cast.
    /// </summary>
    internal class ImGearLoadOptionDGN : TZ
    {
        /// <summary>
        /// Filled from the control parameter registered with default 512 and passed to the ZYD
        /// constructor; Height comes from the parameter with default 0 and reaches the codec only
        /// through the options given to EB.
        /// </summary>
        public int Width;
        public int Height;
    }
    
    internal class ImGearFormatDGN : XZ
    {
        internal ImGearFormatDGN() : base()
        {
            // The parameters must be registered here before HO runs, because HO looks them up by
            // name on G.
            SetParameters();
            SetNames();
        }

        private void SetParameters()
        {
            this.G.B(new ImGearControlParameter(JZD.B(2065), 512));
            this.G.B(new ImGearControlParameter(JZD.B(2114), 0));
        }

        private void SetNames()
        {
            this.A = ImGearFormats.ImGearFormatDGN;
            B = JZD.B(35648);
            C = JZD.B(35648);
            D = JZD.B(35655);
        }

        /// <summary>
        /// Creates the default load options.
        /// </summary>
        /// <returns>The load options.</returns>
        public override TZ HO()
        {
            ImGearLoadOptionDGN loadOption = new ImGearLoadOptionDGN();
            // The values are read when HO is called, so a change to either parameter on G affects
            // every options object created afterwards.
            loadOption.Width = (int)G.GetByName(JZD.B(2065)).Value;
            loadOption.Height = (int)G.GetByName(JZD.B(2114)).Value;

            return loadOption;
        }

        /// <summary>
        /// Returns the number of pages.
        /// </summary>
        /// <param name="format">The format.</param>
        /// <param name="options">The options.</param>
        /// <returns>The page count.</returns>
        [System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Assert, Name = "FullTrust")]
        public override int ON(KF format, TZ options)
        {
            // Both arguments are ignored and one page is reported for every file.
            return CheckPageCount(format, options);
        }

        /// <summary>
        /// Checks whether the file can be processed.
        /// </summary>
        /// <param name="format">The format.</param>
        /// <returns>True when the file is recognized.</returns>
        [System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Assert, Name = "FullTrust")]
        public override bool BO(KF format)
        {
            return ZYD.DB(format);
        }

        [System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Assert, Name = "FullTrust")]
        public override ImageGear.Core.ImGearPage CO(KF format, int pagenumber, CN loadingMode, TZ options)
        {
            return CheckLoadPage(format, pagenumber, loadingMode, options);
        }

        public override ImageGear.Core.ImGearRasterPage DO(KF format, int pagenumber, CN loadingMode, TZ options)
        {
            // Raster loading is refused; pages are returned only as vector pages through CO and
            // EO.
            ImGearException.ThrowError(ImGearErrorCodes.ERR_NOT_SUPPORTED);
            return null;
        }

        [System.Security.Permissions.PermissionSet(System.Security.Permissions.SecurityAction.Assert, Name = "FullTrust")]
        public override ImageGear.Core.ImGearDocument EO(KF format, int startpage, int endpage, CN loadingMode, TZ options)
        {
            return CheckLoadPages(format, startpage, endpage, loadingMode, options);
        }

        public override bool UN(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOption)
        {
            // No compression or save option combination is accepted.
            return false;
        }

        public override void FO(ImGearPage page, KF format, int pagenumber, ImageGear.Formats.ImGearCompressions compression, ImageGear.Formats.ImGearSavingModes mode, ImageGear.Formats.ImGearSaveOptions saveoption, TZ options)
        {
            ImGearException.ThrowError(ImGearErrorCodes.ERR_NOT_SUPPORTED);
        }

        public override void GO(ImGearDocument document, KF format, int startpage, ImageGear.Formats.ImGearCompressions compression, ImageGear.Formats.ImGearSavingModes mode, ImageGear.Formats.ImGearSaveOptions saveOption, TZ options)
        {
            ImGearException.ThrowError(ImGearErrorCodes.ERR_NOT_SUPPORTED);
        }

        #region private methods

        private ImGearDocument CheckLoadPages(KF format, int startpage, int endpage, CN loadingMode, TZ options)
        {
            ImGearDocument fDoc = new ImGearDocument();
            // A negative end page means the whole file; the count then comes from the base ON
            // overload that takes only the format, not from this class's ON.
            if (endpage < 0)
                endpage = base.ON(format);

            // The end page is exclusive: startpage 0 with endpage 1 loads only page 0. Pages for
            // which CheckLoadPage returns null are skipped, so the document can hold fewer pages
            // than requested.
            for (int f = startpage; f < endpage; f++)
            {
                ImGearPage page = this.CheckLoadPage(format, f, loadingMode, options);
                if (page != null)
                    fDoc.Pages.Add(page);
            }
            return fDoc;
        }

        /// <summary>
        /// Returns the number of pages.
        /// </summary>
        /// <param name="format">The format.</param>
        /// <param name="options">The options.</param>
        /// <returns>Always one page.</returns>
        private int CheckPageCount(KF format, TZ options)
        {
            return 1;
        }

        /// <summary>
        /// Loads a page onto a native canvas.
        /// </summary>
        /// <param name="format">The format.</param>
        /// <param name="pagenumber">The page number.</param>
        /// <param name="loadingMode">The loading mode.</param>
        /// <param name="options">The options.</param>
        /// <returns>The loaded page, or null when no canvas could be created.</returns>
        private ImGearPage CheckLoadPage(KF format, int pagenumber, CN loadingMode, TZ options)
        {
            ImGearVectPage fPage = null;

            IntPtr canvas = IntPtr.Zero;

            // YUD.D fills canvas through the ref argument; its return value is not consulted, and
            // a zero handle is the only failure test.
            int ret = YUD.D(ref canvas);

            // Without a canvas nothing is loaded and the method returns null, which CheckLoadPages
            // skips.
            if (canvas != IntPtr.Zero)
            {
                ImGearLoadOptionDGN loadOptions = (ImGearLoadOptionDGN)options;
                ZYD codec = new ZYD(canvas, loadOptions.Width);

                try
                {
                    codec.EB(format, pagenumber, loadOptions);
                }
                catch (Exception ex)
                {
                    // The canvas is handed to YUD.F before the error leaves, because no page holds
                    // it yet.
                    YUD.F(canvas);

                    // ImageGear errors pass through unchanged; any other exception is reported as
                    // ERR_OUT_OF_MEMORY.
                    if (ex is ImGearException)
                        throw ex;

                    ImGearException.ThrowError(ImGearErrorCodes.ERR_OUT_OF_MEMORY, JZD.B(3165));
                }

                int[] bitsPerChannel;
                // Gray and palette results get one channel and every other color space three, each
                // of 8 bits: an RGB result gives {8, 8, 8} and a palette result gives {8}.
                if (codec.H == ImGearColorSpaceIDs.ImGearColorSpaceGray || codec.H == ImGearColorSpaceIDs.ImGearColorSpacePalette)
                    bitsPerChannel = new int[1];
                else
                    bitsPerChannel = new int[3];

                int j = 0;
                while (j < bitsPerChannel.Length)
                {
                    bitsPerChannel[j++] = 8;
                }

                fPage = new ImGearVectPage(codec.F, codec.G,
                    new ImGearColorSpace(codec.H),
                    bitsPerChannel);

                // Attaching the handle passes the canvas on to the page; this method does not
                // release it after a successful load.
                fPage.BB.A = canvas;

                if (codec.H == ImGearColorSpaceIDs.ImGearColorSpacePalette)
                {
                    // The palette is copied into a new array of the same length as codec.L.
                    fPage.DIB.Palette = new ImGearRGBQuad[codec.L.Length];
                    Array.Copy(codec.L, fPage.DIB.Palette, codec.L.Length);
                }
            }
            return fPage;
        }

        #endregion

    }
}
