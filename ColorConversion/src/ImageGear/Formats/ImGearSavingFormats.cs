// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Formats
{
    /// <summary>
    /// Format and compression a page is saved in: the ImGearFormats value in the low 16 bits, the
    /// ImGearCompressions value above them (see ImGearFileFormats.StringToFormatAndCompression).
    /// </summary>
    public enum ImGearSavingFormats
    {
        UNKNOWN = (int)ImGearFormats.UNKNOWN,
        BMP_UNCOMP = (int)ImGearFormats.BMP | ((int)ImGearCompressions.NONE << 16),
        PNG = (int)ImGearFormats.PNG | ((int)ImGearCompressions.DEFLATE << 16),
        // Named by 213 (U3D textures, DWF rasters).
        JPG = (int)ImGearFormats.JPG | ((int)ImGearCompressions.JPEG << 16),
        TIF = (int)ImGearFormats.TIF | ((int)ImGearCompressions.AUTO << 16),
        TIF_LZW = (int)ImGearFormats.TIF | ((int)ImGearCompressions.LZW << 16),
        // Named by the annotation module (160): the image marks save raster pages as PackBits TIFF and vector
        // pages in the vector drawing format.
        TIF_PACKBITS = (int)ImGearFormats.TIF | ((int)ImGearCompressions.PACKED_BITS << 16),
        IG_IO_IGA = (int)ImGearFormats.IG_IO_IGA | ((int)ImGearCompressions.AUTO << 16),
        // Named by the DICOM add-on (093): a presentation state is saved as an uncompressed DICOM file.
        DICOM = (int)ImGearFormats.DICOM | ((int)ImGearCompressions.NONE << 16),
        // Named by the PDF add-on (065/127): a PDF document, and PostScript through the PDF engine.
        PDF = (int)ImGearFormats.PDF | ((int)ImGearCompressions.AUTO << 16),
        PS_PDF_TRANSLATOR = (int)ImGearFormats.PS | ((int)ImGearCompressions.AUTO << 16),
    }
}
