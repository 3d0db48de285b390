using System;
using System.Xml.Serialization;
using Dorrezo.Sdk.Common;

namespace Dorrezo.Sdk.SureScripts.Data
{
	/// <summary>
	/// A set of flags reflecting supported service levels for a destination SureScripts entity
	/// </summary>
	[Serializable()]
	public sealed class ServiceLevelFlags
	{
		/// <summary>
		/// All flags default to false, so a new instance reports no supported service levels until
		/// each is set.
		/// </summary>
		private bool _NewPrescription;
		private bool _Refill;
		private bool _ChangePrescription;
		private bool _CancelPrescription;
		private bool _MedicationHistory;
		private bool _Eligibility;

		/// <summary>
		/// Default constructor
		/// </summary>
		public ServiceLevelFlags() 
		{
			// empty
		}

		/// <summary>
		/// True if the destination supports the new prescription service level.
		/// </summary>
		public bool NewPrescription
		{
			// A plain flag with no validation; it does not depend on any other service level.
			get { return _NewPrescription; }
			set { _NewPrescription = value; }
		}

		/// <summary>
		/// True if the destination supports the refill prescription service level.
		/// </summary>
		public bool Refill
		{
			// Set independently of NewPrescription; nothing here requires one flag to imply
			// another.
			get { return _Refill; }
			set { _Refill = value; }
		}

		/// <summary>
		/// True if the destination supports the change prescription service level.
		/// </summary>
		public bool ChangePrescription
		{
			get { return _ChangePrescription; }
			set { _ChangePrescription = value; }
		}


		/// <summary>
		/// True if the destination supports the cancel prescription service level.
		/// </summary>
		public bool CancelPrescription
		{
			get { return _CancelPrescription; }
			set { _CancelPrescription = value; }
		}


		/// <summary>
		/// True if the destination supports the medication history sending service level.
		/// </summary>
		public bool MedicationHistory
		{
			// Refers to sending medication history, as the property summary states.
			get { return _MedicationHistory; }
			set { _MedicationHistory = value; }
		}

		/// <summary>
		/// True if the destination supports the eligibility service level.
		/// </summary>
		public bool Eligibility
		{
			get { return _Eligibility; }
			set { _Eligibility = value; }
		}
	}
}
