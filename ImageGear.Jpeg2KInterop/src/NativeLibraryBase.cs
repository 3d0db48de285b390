namespace ImageGear.Jpeg2KInterop
{
    // external DLL

    /// <summary>
    /// Summary description for NativeLibraryBase.
    /// </summary>
    internal partial class NativeLibraryBase
    {
        // external
        protected const string DllName = "igjpeg2k17nu.dll";

        // construction

        /// <summary>
        /// The default constructor
        /// </summary>
        public NativeLibraryBase()
        {
        }
    } // class NativeLibraryBase
} // namespace ImageGear.Jpeg2KInterop
