/*
 * Registers a read-only office format whose id is ImGearFormats.OfficePPTX. The constructor fills
 * its identity fields through AP, detection is handed to ONC after a null check, and ReadDocument
 * parses the stream with an ONC reader and wraps the result in an ImGearWordDocument. ReadPage,
 * WriteStdPage and WriteDocument each report CANT_SAVE_FORMAT through ImGearException. CanWrite
 * returns false, GetPageCount returns -1, ReadThumbnail returns null, and GetOptions hands out an
 * empty GWC options object.
 */
namespace A {
    using ImageGear.Core;
    using ImageGear.Formats;
    using App.Metadata;
    using Codecs;
    using ImageGear.Formats.Office;
    using System.Windows.Media;
    /// <summary>
    /// Private internal class that serves as the implementation for Powerpoint OOXML presentation files format.
    /// </summary>
    internal class HWC: Codecs.ImageFormatBase {
        public HWC() {
            AP();
        }

        public override FormatOptions GetOptions() {
            return new GWC();
        }

        /// <summary>
        /// A null stream is reported as not detected. Otherwise recognition is decided by
        /// ONC.IsRecognizedMswDocument on the underlying BaseIO, so any stream ONC accepts is
        /// claimed by this format.
        /// </summary>
        public override bool CanBeDetected(EndianStream stream) {
            if (null == stream) {
                return false;
            }

            return ONC.IsRecognizedMswDocument(stream.BaseIO);
        }

        //------------------------------------------------------------------------
        public override int GetPageCount(EndianStream stream, FormatOptions options) {
            //No multipage formats are currently supported
            return -1;
        }
        //------------------------------------------------------------------------

        public override ImGearRasterPage ReadThumbnail(EndianStream stream, int pageIndex, IGFormatCommands context, FormatOptions options) {
            //No raster formats are currently supported
            return null;
        }
        //------------------------------------------------------------------------

        public override ImGearPage ReadPage(EndianStream stream, int pageIndex, IGFormatCommands context, FormatOptions options) {
            // Single pages are not read; the call reports CANT_SAVE_FORMAT through
            // ImGearException.ThrowError.
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, JZC.B(19218));
            return null;
        }
        //------------------------------------------------------------------------

        public override void WriteStdPage(ImGearPage page, EndianStream stream, int pageIndex, ImGearCompressions compression, ImGearSavingModes savingMode, ImGearSaveOptions saveOptions, FormatOptions options) {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, JZC.B(19456));
        }
        //------------------------------------------------------------------------

        public override ImGearDocument ReadDocument(EndianStream stream, int firstPage, int pageCount, IGFormatCommands context, FormatOptions options) {
            // A null stream yields a null document without raising an error.
            if (stream == null) {
                return null;
            }
            ONC reader = new ONC();
            OWC renderOptions = new OWC();
            // The rendering options ask for an opaque white background (255, 255, 255).
            renderOptions.Background = Color.FromRgb(255, 255, 255);
            // Read is given false as its second argument. A false result is reported as
            // INVALID_HEADER_FOR_FORMAT.
            if (!reader.Read(stream.BaseIO, false, renderOptions)) {
                ImGearException.ThrowError(ImGearErrorCodes.INVALID_HEADER_FOR_FORMAT, JZC.B(14796));
            }
            // The parsed reader is wrapped together with the requested firstPage and pageCount,
            // which are passed through unchanged.
            return new ImGearWordDocument(reader, firstPage, pageCount);
        }
        //------------------------------------------------------------------------
        
        public override void WriteDocument(ImGearDocument document, EndianStream stream, int pageIndex, ImGearCompressions compression, ImGearSavingModes savingMode, ImGearSaveOptions saveOptions, FormatOptions options) {
            ImGearException.ThrowError(ImGearErrorCodes.CANT_SAVE_FORMAT, JZC.B(19583));
        }

        //------------------------------------------------------------------------
        public override bool CanWrite(ImGearPage page, ImGearCompressions compression, ImGearSaveOptions saveOptions) {
            //No saving support - return false from here
            return false;
        }
        
        //------------------------------------------------------------------------
        private void AP() {
            // Fills the fields that identify the format: the OfficePPTX id, the short and full
            // names, the default extension and the MIME type, each read through JZC.B.
            this.formatId = ImGearFormats.OfficePPTX;
            this.formatName = JZC.B(19719);
            this.fullFormatName = JZC.B(19728);
            this.defaultFileExtension = JZC.B(19789);
            this.mimeTypeName = JZC.B(19802);
        }

        //------------------------------------------------------------------------
        
        private class GWC : FormatOptions {
            /// <summary>
            /// GWC carries no settings, and GetOptions returns a new one on every call.
            /// </summary>
            public GWC() {
            }
        }
    }
}
