/*
 * Event data carrying an appointments collection, set once at construction and exposed read-only
 * to handlers.
 */
using System;
using GalraNo.NextMD.Appointments;

namespace GalraNo.NextMD.UI
{
    public class ApptArchiveGridEventArgs : EventArgs
    {
        private NextMDAppointmentsCollection m_Appointments;
        public ApptArchiveGridEventArgs(NextMDAppointmentsCollection appointmentRequests)
        {
            m_Appointments = appointmentRequests;
        }

        /// <summary>
        /// Returns the constructor's argument unchanged, including null, since nothing checks it.
        /// </summary>
        public NextMDAppointmentsCollection AppointmentArchives
        {
            get { return m_Appointments; }
        }
    }
}
