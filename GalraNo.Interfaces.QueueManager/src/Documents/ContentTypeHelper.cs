/*
 * Maps a content-type code to a FileType and picks the file extension to use for it. The code is
 * compared after upper-casing, so case does not matter. Only Word codes get a rewritten extension;
 * every other code is returned as given.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Documents;

namespace GalraNo.Interfaces.QueueManager.Documents
{
    public class ContentTypeHelper
    {
        public static FileType GetFileType(string contentType)
        {
            // ToUpper makes "pdf" and "PDF" match alike. A null contentType throws here, and any
            // code not listed falls to Unknown.
            switch (contentType.ToUpper())
            {
                case "ASC"  : return FileType.Ascii;
			    case "DOC"  : return FileType.Word;
                // Both DOC and WRD map to Word, which is why GetFileExtension checks the type
                // rather than the raw code.
                case "WRD"  : return FileType.Word;
                case "RTF"	: return FileType.RTF;
			    case "PDF"	: return FileType.PDF;
			    case "BMP"	: return FileType.BMP;
			    case "GIF"	: return FileType.GIF;
			    case "JPEG" : return FileType.JPEG;
			    case "TIFF" : return FileType.TIFF;
                case "JP2"  : return FileType.JP2;
                case "CMP"  : return FileType.CMP;
                case "PCX"  : return FileType.PCX;
                case "TIF"  : return FileType.TIF;
                case "JPG"  : return FileType.JPG;
                case "URL"  : return FileType.URL;
                case "XML"  : return FileType.Xml;
			    default		: return FileType.Unknown;
            }
        }

        public static string GetFileExtension(string contentType)
        {
            if (GetFileType(contentType) == FileType.Word)
            {
                return "doc";
            }
            // Example: "WRD" returns "doc", while "Pdf" returns "Pdf" unchanged and keeps the
            // caller's casing.
            return contentType;
        }
    }
}
