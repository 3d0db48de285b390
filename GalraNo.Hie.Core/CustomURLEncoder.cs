namespace GalraNo.Hie.Core
{
    /// <summary>
    /// A token (Base64 text) carried as one segment of a URL path: '+', '/' and '=' stand there as '-', '_' and '!'.
    /// </summary>
    public static class CustomURLEncoder
    {
        public static string Decode(string value)
        {
            return value == null ? null : value.Replace('-', '+').Replace('_', '/').Replace('!', '=');
        }
    }
}
