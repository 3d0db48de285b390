namespace ImageGear.Formats.JPEG2K {
    /// <summary>
    /// Specifies the order in which packets appear in the codestream. The order is specified per tile, in which four dimensions are implied: image layer (l), resolution level (r), component (c), and position (p).
    /// </summary>
    /// 
    /// <remarks>
    /// There are five main progressions orders: LRCP, RLCP, RPCL, PCRL, CPRL.
    /// </remarks>
    public enum ImGearJPEG2KProgressionOrders {

        /// <summary>
        /// Layer-resolution-component-position.
        /// </summary>
        LRCP = 0,

        /// <summary>
        /// Resolution-layer-component-position.
        /// </summary>
        RLCP = 1,

        /// <summary>
        /// Resolution-position-component-layer.
        /// </summary>
        RPCL = 2,

        /// <summary>
        /// Position-component-resolution-layer.
        /// </summary>
        PCRL = 3,

        /// <summary>
        /// Component-position-resolution-layer.
        /// </summary>
        CPRL = 4

    }

}
