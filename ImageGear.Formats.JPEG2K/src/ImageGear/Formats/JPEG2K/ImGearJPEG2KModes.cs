namespace ImageGear.Formats.JPEG2K {

    /// <summary>
    /// Specifies JPEG2K error resilience modes.
    /// </summary>
    /// 
    /// <remarks>
    /// These modes help the decoder to detect and recover from errors.
    /// </remarks>
    public enum ImGearJPEG2KModes {

        /// <summary>
        /// Don't make any attempt at error detection or correction.
        /// </summary>
        FAST = 0,

        /// <summary>
        /// Check the consistency of the wavelet subbands against their expected size.
        /// </summary>
        FUSSY = 1,

        /// <summary>
        /// Correct errors by omitting bitplanes and terminating cleanup passes.
        /// </summary>
        RESILIENT = 2

    }

}
