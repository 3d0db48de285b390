namespace GalraNo.GaldaRel
{
    /// <summary>
    /// The kinds of audit record the portal screens write (AuditMessage.LogTypeId). No source gives their
    /// texts; each is its own name.
    /// </summary>
    public static class LogTypes
    {
        public const string SEND_DOCUMENT_CANCEL = "SEND_DOCUMENT_CANCEL";
        public const string SEND_CCD_DOCUMENT_SUCCESS = "SEND_CCD_DOCUMENT_SUCCESS";
    }
}
