// Written from their callers (the tables, the data-set reader and the waveform parser of this
// part). Where the public DICOM standard gives a value (tags: group << 16 | element, as the reader
// builds them), that value is used; elsewhere no file gives the numbers and only uniqueness
// matters, so the members take new values in the order the tables list them.
namespace ImageGear.Formats.DICOM
{
    /// <summary>
    /// Encodings of a DICOM data set. DEFAULT, AUTODETECT and PART_10 are not transfer syntaxes of
    /// their own: the reader replaces them by what it finds in the file.
    /// </summary>
    public enum ImGearDICOMTransferSyntaxes
    {
        DEFAULT,
        AUTODETECT,
        PART_10,
        IMPLICIT_VR_LE,
        EXPLICIT_VR_LE,
        DEFLATED_EXPLICIT_VR_LE,
        EXPLICIT_VR_BE,
        JPEG_BASELINE_PR_1,
        JPEG_LOSSY,
        JPEG_EXTENDED_PR_2_4,
        JPEG_EXTENDED_PR_3_5,
        JPEG_SPECTRAL_NONH_PR_6_8,
        JPEG_SPECTRAL_NONH_PR_7_9,
        JPEG_FULL_PROG_NONH_PR_10_12,
        JPEG_FULL_PROG_NONH_PR_11_13,
        JPEG_LOSSLESS_NONH_PR_14,
        JPEG_LOSSLESS,
        JPEG_LOSSLESS_NONH_PR_15,
        JPEG_EXTENDED_HIER_PR_16_18,
        JPEG_EXTENDED_HIER_PR_17_19,
        JPEG_SPECTRAL_HIER_PR_20_22,
        JPEG_SPECTRAL_HIER_PR_21_23,
        JPEG_FULL_PROG_HIER_PR_24_26,
        JPEG_FULL_PROG_HIER_PR_25_27,
        JPEG_LOSSLESS_HIER_PR_28,
        JPEG_LOSSLESS_HIER_PR_29,
        JPEG_LOSSLESS_NONH_FIRSTORDER_PR_14,
        JPEG_LS_LOSSLESS,
        JPEG_LS_LOSSY,
        JPEG_2K_LOSSLESS_ONLY,
        JPEG_2K,
        JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION_Lossless_Only,
        JPEG_2000_PART_2_MULTI_COMPONENT_IMAGE_COMPRESSION,
        JPIP_REFERENCED,
        JPIP_REFERENCED_DEFLATE,
        MPEG2_MAIN_PROFILE,
        MPEG2_MAIN_PROFILE_HIGH_LEVEL,
        MPEG4_AVC_H264_HIGH_PROFILE_LEVEL_4_1,
        MPEG4_AVC_H264_BD_COMPATIBLE_HIGH_PROFILE_LEVEL_4_1,
        RLE,
        RFC_2557_MIME_ENCAPSULATION,
        XML,
        UNKNOWN
    }

    public enum ImGearDICOMPhotoInterpretations
    {
        MONOCHROME1,
        MONOCHROME2,
        PALETTE_COLOR,
        RGB,
        HSV,
        ARGB,
        CMYK,
        YBR_FULL,
        YBR_FULL_422,
        YBR_PARTIAL_422,
        YBR_ICT,
        YBR_RCT,
        UNKNOWN
    }

    /// <summary>
    /// The value representations of the DICOM standard, named as the value representation table
    /// names them.
    /// </summary>
    public enum ImGearDICOMValueRepresentations
    {
        Unknown,
        ApplicationEntity,
        AgeString,
        AttributeTag,
        CodeString,
        Date,
        DecimalString,
        DateTime,
        FloatingPointSingle,
        FloatingPointDouble,
        IntegerString,
        LongString,
        LongText,
        OtherByteString,
        OtherWordString,
        PersonName,
        ShortString,
        SignedLong,
        SequenceOfItems,
        SignedShort,
        ShortText,
        Time,
        UniqueIdentifier,
        UnsignedLong,
        UnsignedShort,
        UnlimitedText,
        OtherFloatString
    }

    /// <summary>
    /// DICOM attribute tags (group &lt;&lt; 16 | element, from the public DICOM data dictionary), and
    /// DataSet, the node id under which the reader stores the data set (7).
    /// </summary>
    public enum ImGearDICOMTagsIDs
    {
        CommandGroupLength = 0x00000000,
        FileMetaInformationGroupLength = 0x00020000,
        TransferSyntaxUID = 0x00020010,
        DataSet = 7,
        NumberOfFrames = 0x00280008,
        Rows = 0x00280010,
        Columns = 0x00280011,
        BitsAllocated = 0x00280100,
        BitsStored = 0x00280101,
        CodeValue = 0x00080100,
        PatientName = 0x00100010,
        PatientID = 0x00100020,
        NumberOfWaveformChannels = 0x003A0005,
        NumberOfWaveformSamples = 0x003A0010,
        SamplingFrequency = 0x003A001A,
        ChannelDefinitionSequence = 0x003A0200,
        ChannelSourceSequence = 0x003A0208,
        ChannelSensitivity = 0x003A0210,
        ChannelSensitivityUnitsSequence = 0x003A0211,
        ImageHorizontalFlip = 0x00700041,
        ImageRotation = 0x00700042,
        DisplayedAreaTopLeftHandCorner = 0x00700052,
        DisplayedAreaBottomRightHandCorner = 0x00700053,
        DisplayedAreaSelectionSequence = 0x0070005A,
        WaveformSequence = 0x54000100,
        WaveformData = 0x54001010,
        PixelData = 0x7FE00010,
        Item = unchecked((int)0xFFFEE000),
        ItemDelimitationItem = unchecked((int)0xFFFEE00D),
        SequenceDelimitationItem = unchecked((int)0xFFFEE0DD)
    }

    public enum ImGearPseudocolorSchemes
    {
        Default,
        OilFilm,
        DarkBlueToBightRed,
        GreenToRed,
        RedGreenBlue,
        Thermal,
        BrightRainbow
    }

    /// <summary>
    /// Options of a presentation-state load or save. The callers read none of its members.
    /// </summary>
    public class ImGearPresStateOptions
    {
    }
}
