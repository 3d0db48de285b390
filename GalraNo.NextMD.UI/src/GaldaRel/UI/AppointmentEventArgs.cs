using System;
using System.ComponentModel;

namespace GalraNo.GaldaRel.UI
{
	/// <summary>
	/// Used to specifically pass the unique identifier of a specific appointment.
	/// </summary>
	[ImmutableObject(true)]
	internal sealed class AppointmentEventArgs : EventArgs
	{
		/// <summary>
		/// Carries only the appointment id, kept as a string.
		/// </summary>
		private string m_AppointmentId;

		public AppointmentEventArgs(string appointmentId)
		{
			m_AppointmentId	=	appointmentId;
		}

		public string AppointmentId
		{
			get
			{
				return m_AppointmentId;
			}
		}

	}
}
