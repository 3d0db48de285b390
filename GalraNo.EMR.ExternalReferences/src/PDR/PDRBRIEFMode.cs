namespace GalraNo.EMR.ExternalReferences.PDR
{
    /// <summary>
    /// PDRBRIEF Mode
    /// </summary>
    public enum PDRBRIEFMode
    {
        /// <summary>
        /// Popup Window
        /// </summary>
        Popup,
        /// <summary>
        /// Inline Window
        /// </summary>
        Inline
    }
}
