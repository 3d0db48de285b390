namespace ImageGear.Formats.JPEG2K {
    /// <summary>
    /// Defines a value to the CpuOptimizationMode property to enable or disable specific instruction
    /// sets to optimize processing.
    /// </summary>
    /// 
    /// <remarks>
    /// These values are used in the CpuOptimizationMode property to enable or disable specific instruction
    /// sets to optimize processing. For example, the property can be set as ImGearJPEG2KCpuOptimizationMode::DisableMmx,
    /// which will disable MMX instruction set.
    /// </remarks>
    public enum ImGearJPEG2KCpuOptimizationMode {

        /// <summary>
        /// Enable all CPU optimizations.
        /// </summary>
        EnableAll,

        /// <summary>
        /// Disable all CPU optimizations.
        /// </summary>
        DisableAll,

        /// <summary>
        /// Disable MMX optimization.
        /// </summary>
        DisableMmx,

        /// <summary>
        /// Disable Pentium2 optimization.
        /// </summary>
        DisablePentium2,

        /// <summary>
        /// Disable Pentium3 optimization.
        /// </summary>
        DisablePentium3,

        /// <summary>
        /// Disable Pentium4 optimization.
        /// </summary>
        DisablePentium4,
    }
}
