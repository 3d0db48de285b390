/*
 * Converts a CalendarEvent to a byte array. IAppointmentsManager exposes an operation with this
 * exact signature.
 */
using GalraNo.PatientPortal.Contract.ConfigurationOptions;
using GalraNo.PatientPortal.Contract.Logger;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    public interface IAppointmentsEngine
    {
        byte[] GetIcsStream(CalendarEvent calendarEvent);
    }
}
