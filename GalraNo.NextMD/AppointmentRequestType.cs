namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>What a patient's request asks for (no source gives the values: only uniqueness matters).</summary>
    public enum AppointmentRequestType
    {
        NewAppointment,
        RefillQuery
    }
}
