namespace ImageGear.Formats.JPEG2K {
    /// <summary>
    /// Specifies the type of JPEG2K file to encode and decode.
    /// <para>Encoding is based on this type, whether it is a file format or a codestream. The ImGear JPEG2K decoding can determine the type of the file while decoding is in process.</para>
    /// </summary>
    /// <remarks>
    /// The ImGearJPEG2KType type is the basis for JPEG2K encoding and decoding process.
    /// </remarks>
    public enum ImGearJPEG2KType {
        /// <summary>
        /// Output/Input the file as a raw codestream, i.e. without the file format boxes used to indicate file type and/or to include supplemental information about the image. This is a popular choice for gray scale images or when color space information is not desired and one wishes to control the size of the compressed file as much as possible.
        /// </summary>
        CODESTREAM = 0,
        /// <summary>
        /// Output/Input the file as a ISO compliant JP2 file.
        /// </summary>
        FILE_FORMAT = 1
    }
}
