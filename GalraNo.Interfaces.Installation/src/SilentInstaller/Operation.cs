namespace GalraNo.Interfaces.Installation.SilentInstaller
{
    /// <summary>What a silent run does (--Operation).</summary>
    public enum Operation
    {
        Install,
        Update,
        Uninstall
    }
}
