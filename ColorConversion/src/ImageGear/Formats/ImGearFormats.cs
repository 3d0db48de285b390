// Written for the build from its callers (no declaration of it is in the repo).
namespace ImageGear.Formats
{
    /// <summary>
    /// File formats. ImGearMetadataFormats shares these numbers (ImGearMetadataHead casts between them).
    /// </summary>
    public enum ImGearFormats
    {
        UNKNOWN = 0,
        BMP = 1,
        BTR = 2,
        CAL = 3,
        CLP = 4,
        CUT = 5,
        DCX = 6,
        DICOM = 7,
        GEM = 8,
        GIF = 9,
        HDPHOTO = 10,
        ICA = 11,
        ICO = 12,
        IFF = 13,
        IMG = 14,
        IMR = 15,
        IMT = 16,
        JP2 = 17,
        JPG = 18,
        JPX = 19,
        KFX = 20,
        LV = 21,
        MJ2 = 22,
        MODCA = 23,
        MSP = 24,
        NCR = 25,
        PBM = 26,
        PCD = 27,
        PCX = 28,
        PDF = 29,
        PNG = 30,
        PS = 31,
        PSD = 32,
        PTOCA = 33,
        RAS = 34,
        SCI = 35,
        SGI = 36,
        TGA = 37,
        TIF = 38,
        WBMP = 39,
        WPG = 40,
        XBM = 41,
        XPM = 42,
        XWD = 43,
        // Named by the TWAIN module (189) among the formats that hold several pages; new values,
        // only their uniqueness matters.
        EMF = 44,
        WMF = 45,
        // Formats of the extra raster codecs (part 023) that the list above does not name; new
        // values, only their uniqueness matters (taken from 2301 up so that other additions do not meet them).
        IRC = 2301,
        // Named by the annotation module (160): the vector drawing format that its image marks embed; a new
        // value, only its uniqueness matters.
        IG_IO_IGA = 46,
        // Formats of the extra raster codecs (part 023): new values, only their uniqueness matters
        // (Interpress images; the BW fax files of FaxFormat; the ZSIG fax files of FaxCodec).
        INTERPRESS = 2302,
        BW = 2303,
        ZSIG = 2304,
        // Named by the Office add-on (186): its presentation format; a new value, only its uniqueness matters
        // (taken from 2401 up so that other additions do not meet it).
        OfficePPTX = 2401,
        // Named by the PDF add-on (065/127): the JBIG2 and U3D filters and the container filter that
        // holds the document password. No source gives their numbers; only uniqueness matters here
        // (taken from 2501 up so that other additions do not meet them).
        JBIG2 = 2501,
        U3D = 2502,
        CONTAINER = 2503,
    }
}
