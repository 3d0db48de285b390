namespace GalraNo.GaldaRel.Practice
{
    /// <summary>
    /// Where a portal item is added to the chart by default. No source gives the values: only their
    /// uniqueness matters (the practice's web text names them, parsed by name).
    /// </summary>
    public enum DefaultChartOption
    {
        None,
        Summary,
        AskMe,
        Provider,
        Communication,
        CurrentEnc,
        CurrentEncounter,
        OriginalEncounter,
        UpdateOriginalEnc,
        Locked,
        Unlocked,
        Add,
        AddToLast,
        AddToLockedChart,
        AddToUnlockedChart,
        AddToNewEncLocked,
        AddToNewEncUnlocked,
        Both,
        Report
    }
}
