namespace GalraNo.GaldaRel
{
    /// <summary>
    /// This handler is used as a delegate to the for PatientInboxItemOpened event.
    /// </summary>
    public delegate void PatientInboxItemOpenedHandler(string patientId);
}
