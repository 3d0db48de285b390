namespace ImageGear.Formats.JPEG2K {
    /// <summary>
    /// Specifies the kind of lossy codestream compression, either reversible or irreversible,
    /// or automatic.
    /// </summary>
    /// <remarks>
    /// The ImGearJPEG2KFilters type is the basis for JPEG2K encoding process.
    /// </remarks>
    public enum ImGearJPEG2KFilters {

        /// <summary>
        /// Automatically choose reversibility. Use reversible wavelets
        /// if Fquant is exactly equal to one. Otherwise, use irreversible wavelets.
        /// </summary>
        AUTO        =  -1,

        /// <summary>
        /// Use invertible compression and reversible wavelets.
        /// </summary>
        REVERSIBLE  =   0,

        /// <summary>
        /// Use non-invertible compression and irreversible wavelets.
        /// </summary>
        IRREVERSIBLE =  1

    }

}
