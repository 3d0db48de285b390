namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>Whether an archived appointment item was a patient's request or the practice's response (no source gives the values: only uniqueness matters).</summary>
    public enum AppointmentRecordType
    {
        Request,
        Response
    }
}
