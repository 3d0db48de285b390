namespace GalraNo.SureScripts.Plugins
{
    /// <summary>The worker a progress report (DelegateMessageFromThread) comes from.</summary>
    public enum enumThreads
    {
        Import,
        Export,
        Escalation
    }
}
