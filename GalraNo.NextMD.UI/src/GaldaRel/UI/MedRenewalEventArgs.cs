using GalraNo.GaldaRel.Medications;
using System;

namespace GalraNo.GaldaRel.UI
{

	/// <summary>
	/// Used to pass a specific medication renewal transaction.
	/// </summary>
	internal class MedRenewalEventArgs : EventArgs
	{
		/// <summary>
		/// Carries the renewal transaction the event is about.
		/// </summary>
		private MedicationRenewalTransaction m_Item;

		public MedRenewalEventArgs(MedicationRenewalTransaction item)
		{
			m_Item	=	item;
		}

		public MedicationRenewalTransaction Item
		{
			get
			{
				return m_Item;
			}
		}

	}
}
