namespace GalraNo.GaldaRel
{
    /// <summary>
    /// This handler is used as a delegate to the for GoToMedicationModules event.
    /// </summary>
    public delegate void GoToMedicationModuleHandler(string patientId);

    /// <summary>
    /// This handler is used as a delegate to the for GoToChart event .
    /// </summary>
    public delegate void GoToChartHandler(string patientId);


}
