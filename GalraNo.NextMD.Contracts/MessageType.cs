namespace GalraNo.GaldaRel.Contracts
{
    /// <summary>
    /// The types of the messages that the portal plug-ins (140) send, by the names the processors give
    /// them. No source gives values: only uniqueness matters.
    /// </summary>
    public enum MessageType
    {
        Unknown = 0,
        SEND_MERGED_PATIENT_INFO,
        PATIENT_RECALL
    }
}
