namespace GalraNo.GaldaRel.UI
{
    /// <summary>
    /// The chart menu's kinds as the message form asks for them: the menu is built for the count of items it
    /// charts (CustomizeMenu's first argument); the message form charts its one message into an encounter.
    /// </summary>
    internal static class GaldaRelMenuType
    {
        public const int ToEncounter = 1;
    }
}
