/*
 * Enumerates the document formats a viewable document can report; JPG and JPEG, and TIF and TIFF,
 * are separate members, and Unknown comes last.
 */
namespace GalraNo.Interfaces.QueueManager.Contracts.Documents
{
    public enum FileType
    {
        Ascii,
        BMP,
        CMP,
        GIF,
        JP2,
        JPG,
        JPEG,
        PCX,
        PDF,
        RTF,
        TIF,
        TIFF,
        URL,
        Xml,
        Word,
        Unknown
    }
}
