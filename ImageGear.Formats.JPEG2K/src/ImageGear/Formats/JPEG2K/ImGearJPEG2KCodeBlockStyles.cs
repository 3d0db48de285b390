namespace ImageGear.Formats.JPEG2K {
    /// <summary>
    /// Defines bits to set in JPEG2K encoding parameters to control usage of code block styles.
    /// </summary>
    /// 
    /// <remarks>
    /// These bits are used in the ImGearJPEG2KCodeBlockStyle property to enable or disable
    /// particular code block styles. For example, the property can be set to
    /// ( BYPASS | CAUSAL ), which enables bypass mode and the vertical causal context formation
    /// code block styles.
    /// </remarks>
    public enum ImGearJPEG2KCodeBlockStyles {
        /// <summary>
        /// Disable all of the code block styles.
        /// </summary>
        ALL_OFF = 0x00,

        /// <summary>
        /// Enable selective arithmetic coding bypass.
        /// </summary>
        BYPASS  = 0x01,

        /// <summary>
        /// Enable reset context probabilities on coding pass boundaries.
        /// </summary>
        RESET   = 0x02,

        /// <summary>
        /// Enable termination on each coding pass.
        /// </summary>
        RESTART = 0x04,

        /// <summary>
        /// Enable vertically stripe causal context formation.
        /// </summary>
        CAUSAL  = 0x08,

        /// <summary>
        /// Enable predictable termination.
        /// </summary>
        ERTERM  = 0x10,

        /// <summary>
        /// Enable segmentation symbols.
        /// </summary>
        SEGMARK = 0x20,
    }

}
