namespace GalraNo.GaldaRel.Practice
{
    /// <summary>How a practice's patients get their statements (no source gives the values: only uniqueness matters).</summary>
    public enum NGPaperStatementPref
    {
        Paper,
        Optional,
        PaperlessiPayment
    }
}
