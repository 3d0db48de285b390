namespace A {
    using ImageGear.Core;
    using ImageGear.Formats;
    using ImageGear.Formats.Office;
    using System.Windows.Media;
    /// <summary>
    /// Private internal class that serves as the implementation for Powerpoint OOXML presentation files format.
    /// </summary>
    internal class HWC: XZ {
        /// <summary>
        /// The format identity (A) and the strings B, C, D and F are set once here and are never
        /// changed afterwards.
        /// </summary>
        public HWC() {
            AP();
        }

        /// <summary>
        /// This format has no options of its own, so it returns an empty options object.
        /// </summary>
        public override TZ HO() {
            return new GWC();
        }

        /// <summary>
        /// A null stream is reported as "not this format" rather than raising an error, so
        /// detection can move on to other formats.
        /// </summary>
        public override bool BO(KF stream) {
            if (null == stream) {
                return false;
            }

            return ONC.R(stream.OB);
        }

        //------------------------------------------------------------------------
        public override int ON(KF stream, TZ options) {
            //No multipage formats are currently supported
            return -1;
        }
        //------------------------------------------------------------------------

        public override ImGearRasterPage DO(KF stream, int pageIndex, CN context, TZ options) {
            //No raster formats are currently supported
            return null;
        }
        //------------------------------------------------------------------------

        public override ImGearPage CO(KF stream, int pageIndex, CN context, TZ options) {
            // Loading a single page is refused. Presentations can only be loaded as a whole
            // document through EO.
            ImGearException.ThrowError(ImGearErrorCodes.FileSaveNotSupported, JZC.B(19218));
            return null;
        }
        //------------------------------------------------------------------------

        public override void FO(ImGearPage page, KF stream, int pageIndex, ImGearCompressions compression, ImGearSavingModes savingMode, ImGearSaveOptions saveOptions, TZ options) {
            ImGearException.ThrowError(ImGearErrorCodes.FileSaveNotSupported, JZC.B(19456));
        }
        //------------------------------------------------------------------------

        public override ImGearDocument EO(KF stream, int firstPage, int pageCount, CN context, TZ options) {
            // A null stream gives a null document, not an exception.
            if (stream == null) {
                return null;
            }
            ONC reader = new ONC();
            OWC renderOptions = new OWC();
            // Slides are rendered over an opaque white background.
            renderOptions.Background = Color.FromRgb(255, 255, 255);
            // If the reader cannot parse the stream, this raises CorruptFile and no document is
            // returned.
            if (!reader.U(stream.OB, false, renderOptions)) {
                ImGearException.ThrowError(ImGearErrorCodes.CorruptFile, JZC.B(14796));
            }
            // The parsed reader is wrapped together with the requested page range. firstPage and
            // pageCount are passed on without being checked here.
            return new ImGearWordDocument(reader, firstPage, pageCount);
        }
        //------------------------------------------------------------------------
        
        public override void GO(ImGearDocument document, KF stream, int pageIndex, ImGearCompressions compression, ImGearSavingModes savingMode, ImGearSaveOptions saveOptions, TZ options) {
            // Saving a whole document is refused in the same way as saving a single page.
            ImGearException.ThrowError(ImGearErrorCodes.FileSaveNotSupported, JZC.B(19583));
        }

        //------------------------------------------------------------------------
        public override bool UN(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOptions) {
            //No saving support - return false from here
            return false;
        }
        
        //------------------------------------------------------------------------
        private void AP() {
            this.A = ImGearFormats.OfficePPTX;
            this.B = JZC.B(19719);
            this.C = JZC.B(19728);
            this.D = JZC.B(19789);
            this.F = JZC.B(19802);
        }

        //------------------------------------------------------------------------
        
        private class GWC : TZ {
            public GWC() {
            }
        }
    }
}
