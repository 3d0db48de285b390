namespace GalraNo.GaldaRel
{
  using  System.Runtime.InteropServices;

  /// <summary>
  /// A set of events exposed by GaldaRel to notify clients about when a patient request moves through the delivery queue.
  /// </summary>
  [Guid("075AF27C-FD5C-4333-88EB-F1A726F2CB51")]
  [ComVisible(true)]
  [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
  public interface IGaldaRelEvents
  {
    /// <summary>
    /// This method is used to fire the GoToMedicationModule event.
    /// </summary>
    /// <param name="patientId">The person id for whom to open the medication module.</param>
    void GoToMedicationModule(string patientId);

    /// <summary>
    /// This method is used to fire the ReturnFromMedicationModule event.
    /// </summary>
    void ReturnFromMedicationModule();

    /// <summary>
    /// This method is used to fire the GoToPatientChart event.
    /// </summary>
    /// <param name="patientId">The person id for whom to open chart.</param>
    void GoToChart(string patientId);

    /// <summary>
    /// This method is used to fire the ReturnFromPatientChart event.
    /// </summary>
    void ReturnFromChart();

    /// <summary>
    /// This method is used to fire the PatientInboxItemOpenedEvent event.
    /// </summary>
    /// <param name="patientId"></param>
    void PatientInboxItemOpened(string patientId);
  }
}
