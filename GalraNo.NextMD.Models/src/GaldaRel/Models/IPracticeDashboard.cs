/*
 * Holds a readable and writable array of PracticeDashBoard entries. It raises events to show the
 * inbox, one appointment by id, or more appointments.
 */
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Models
{
    public interface IPracticeDashboard
    {
        PracticeDashBoard[] PracticeDashboardList { get; set; }
        event EventShowInbox OnViewItemsClicked;
        event EventShowAppointmentDetails OnViewAppointmentClicked;
        event EventShowMoreAppointments OnShowMoreAppointmentClicked;
        }
}
