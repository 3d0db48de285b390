/*
 * Enumerates document and image formats, numbered from zero in declaration order, JPG through JP2.
 */
namespace ASPOSEWrapper.Interfaces
{
    public enum DocumentTypes
    {
        JPG = 0,
        HTML,
        PDF,
        RTF,
        DOC,
        GIF,
        BMP,
        TIFF,
        TXT,
        HED,
        WRD,
        DOCX,
        ASC,
        PCX,
        JP2
    }
}
