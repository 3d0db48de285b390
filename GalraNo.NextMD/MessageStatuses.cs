namespace GalraNo.GaldaRel.Messages
{
    /// <summary>What a processor's cycle answers when it ran through (the PHR processors answer "SUCCESS").</summary>
    public static class MessageStatuses
    {
        public const string SUCCESS = "SUCCESS";
    }
}
