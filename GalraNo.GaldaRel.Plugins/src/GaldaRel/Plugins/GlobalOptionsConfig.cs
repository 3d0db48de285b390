namespace GalraNo.GaldaRel.Plugins
{
    /// <summary>
    /// The framework's global options (GalraNo.GaldaRel.GlobalOptionsConfig, 095) under the name the PHR
    /// processor gives them.
    /// </summary>
    public class GlobalOptionsConfig : GalraNo.GaldaRel.GlobalOptionsConfig
    {
        public GlobalOptionsConfig(OdbcDataSource dsn, string instanceName)
            : base(dsn, instanceName)
        { }
    }
}
