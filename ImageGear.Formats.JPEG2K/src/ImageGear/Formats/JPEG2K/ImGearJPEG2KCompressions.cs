namespace ImageGear.Formats.JPEG2K {

    /// <summary>
    /// Specifies reversible and irreversible codestream compression.
    /// </summary>
    /// <remarks>
    /// The ImGearJPEG2KCompression type is the basis for JPEG2K encoding process.
    /// </remarks>
    public enum ImGearJPEG2KCompressions {

        /// <summary>
        /// Irreversible codestream compression.
        /// </summary>
        LOSSY    = 0,

        /// <summary>
        /// Reversible codestream compression.
        /// </summary>
        LOSSLESS = 1

    }

}
