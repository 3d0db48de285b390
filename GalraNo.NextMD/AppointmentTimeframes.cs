namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>When a patient asks to be seen (the values of the portal contract's enum of the same name, 185).</summary>
    public enum AppointmentTimeframes
    {
        ThisWeek = 1,
        NextWeek = 2,
        ThisMonth = 3,
        NextMonth = 4,
        WithinThreeMonths = 5
    }
}
