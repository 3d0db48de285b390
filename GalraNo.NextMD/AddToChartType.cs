namespace GalraNo.GaldaRel.Practice
{
    /// <summary>Whose chart a sent mail is added to. No source gives values: only uniqueness matters.</summary>
    public enum AddToChartType
    {
        None = 0,
        Patient,
        Practice,
        Both
    }
}
