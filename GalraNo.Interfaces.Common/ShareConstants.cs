namespace GalraNo.Interfaces.Common
{
    /// <summary>Names of the Share install of the interface engine.</summary>
    public static class ShareConstants
    {
        /// <summary>The configuration profile of a Share install.</summary>
        public const string SHARE_PROFILE_NAME = "Share";
    }
}
