namespace GalraNo.Interfaces.Installation.Helpers
{
    /// <summary>What the HIE gateway set-up is run for.</summary>
    public enum HIEInstallMode
    {
        Install,
        Update,
        Uninstall
    }
}
