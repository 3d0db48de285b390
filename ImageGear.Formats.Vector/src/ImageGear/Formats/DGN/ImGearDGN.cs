namespace ImageGear.Formats.DGN
{
    using ImageGear.Core;
    using ImageGear.Formats;
    using System.Security.Permissions;

    /// <summary>
    /// ImGearDGN class
    /// </summary>
    public sealed class ImGearDGN    
    {
        #region Public Methods


        private static void LicenseCheck()
        {
            ImGearLicense.C(global::A.OY.sessionTypeCheckLicense, 10);

            bool isLicensed = ImGearLicense.H();
            if (!isLicensed)
                ImGearException.ThrowError(ImGearErrorCodes.ERR_LICENSE_MISSING, global::A.JZD.B(35607));
        }
        /// <summary>
        /// Creates a DGN format.
        /// </summary>
        /// <returns>DGN format.</returns>
        public static IImGearFormat CreateDGNFormat()
        {
            // An empty path is passed on unchanged to the native library setup.
            return CreateDGNFormat("");
        }

        /// <summary>
        /// Creates a DGN format.
        /// </summary>
        /// <param name="libraryPath">The library path.</param>
        /// <returns>DGN format.</returns>
        [PermissionSetAttribute(SecurityAction.Assert, Name ="FullTrust")]
        public static IImGearFormat CreateDGNFormat(string libraryPath)
        {
            return CheckDgnFormat(libraryPath);
        }

        /// <summary>
        /// Initializes the native library and creates the format.
        /// </summary>
        /// <param name="path">The library path.</param>
        /// <returns>The format.</returns>
        private static IImGearFormat CheckDgnFormat(string path)
        {
            // The native library must be set up before the format object is created; the format's
            // loaders depend on it.
            global::A.YUD.C.D(path);           
            global::A.YUD.RO(global::A.YUD.B);            
           
            return new global::A.ImGearFormatDGN();            
        }

        #endregion
    }    
}
