namespace GalraNo.Hie.Configuration.ConfigSections
{
    /// <summary>
    /// A database connection string as DbConfigProvider reads it from connectionStrings (decrypted).
    /// </summary>
    public class DbConfigSection : GalraNoConfigurationSection
    {
        public string ConnectionString { get; set; }
    }
}
