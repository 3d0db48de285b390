/*
 * Holds one refill request for the eRx dialogs. Every property is a plain get/set over its own
 * field, and the constructor gives each field a non-null default so a new item can be read without
 * null checks. Nothing validates or links the values: the medications, pharmacy, prescriber,
 * patient and the underlying RxRefillRequest are separate objects set independently.
 */
namespace GalraNo.EMR.Dialogs.ERx
{
	public class RefillRequestItem
	{
		private GalraNo.Erx.Data.Medication mmRequestedMedication;
		private GalraNo.Erx.Data.Medication mmDispensedMedication;
		private string msTaskID;
		private string msMessageID;
		private GalraNo.Erx.Data.Pharmacy mpPharmacy;
		private GalraNo.Erx.Data.Prescriber mpProvider;
		private GalraNo.Erx.Data.erxPatient mpPatient;
		private GalraNo.Erx.Data.enumSureScriptsRefillStatus meStatus;
		private string msNotesToPharmacy;
		private GalraNo.Erx.Data.enumSureScriptsDenyReason meDenyReason;
		/// <summary>
		/// Refill count kept as text; the constructor starts it at "0" rather than empty.
		/// </summary>
		private string msOriginalRefills;
		private bool mbMatchedViaPON;
		private GalraNo.Erx.RxRefillRequest mcRefillRequest;
		private string msDispensedMedicationUnitDescription;
		private string msPrescribedMedicationUnitDescription;

		/// <summary>
		/// Setters here and below store the value as given, including null, so the constructor's
		/// defaults only hold until a property is assigned.
		/// </summary>
		public GalraNo.Erx.Data.Pharmacy Pharmacy
		{
			get
			{
				return this.mpPharmacy;
			}
			set
			{
				this.mpPharmacy = value;
			}
		}

		public string MessageID
		{
			get
			{
				return this.msMessageID;
			}
			set
			{
				this.msMessageID = value;
			}
		}

		public string TaskID
		{
			get
			{
				return this.msTaskID;
			}
			set
			{
				this.msTaskID = value;
			}
		}

		public GalraNo.Erx.Data.Medication DispensedMedication
		{
			get
			{
				return this.mmDispensedMedication;
			}
			set
			{
				this.mmDispensedMedication = value;
			}
		}

		public GalraNo.Erx.Data.Medication RequestedMedication
		{
			get
			{
				return this.mmRequestedMedication;
			}
			set
			{
				this.mmRequestedMedication = value;
			}
		}

		public GalraNo.Erx.Data.Prescriber Provider
		{
			get
			{
				return this.mpProvider;
			}
			set
			{
				this.mpProvider = value;
			}
		}

		public GalraNo.Erx.Data.erxPatient Patient
		{
			get
			{
				return this.mpPatient;
			}
			set
			{
				this.mpPatient = value;
			}
		}

		public GalraNo.Erx.Data.enumSureScriptsRefillStatus Status
		{
			get
			{
				return this.meStatus;
			}
			set
			{
				this.meStatus = value;
			}
		}

		public string NotesToPharmacy
		{
			get
			{
				return this.msNotesToPharmacy;
			}
			set
			{
				this.msNotesToPharmacy = value;
			}
		}

		public GalraNo.Erx.Data.enumSureScriptsDenyReason DenyReason
		{
			get
			{
				return this.meDenyReason;
			}
			set
			{
				this.meDenyReason = value;
			}
		}

		public string OriginalRefills
		{
			get
			{
				return this.msOriginalRefills;
			}
			set
			{
				this.msOriginalRefills = value;
			}
		}

		public bool MatchedViaPON
		{
			get
			{
				return this.mbMatchedViaPON;
			}
			set
			{
				this.mbMatchedViaPON = value;
			}
		}

		/// <summary>
		/// Setting this does not update Pharmacy, Patient, the medications or Status, nor does
		/// setting those update it.
		/// </summary>
		public GalraNo.Erx.RxRefillRequest RefillRequest
		{
			get
			{
				return this.mcRefillRequest;
			}
			set
			{
				this.mcRefillRequest = value;
			}
		}

		public string PrescribedMedicationUnitDescription
		{
			get
			{
				return this.msPrescribedMedicationUnitDescription;
			}
			set
			{
				this.msPrescribedMedicationUnitDescription = value;
			}
		}

		public string DispensedMedicationUnitDescription
		{
			get
			{
				return this.msDispensedMedicationUnitDescription;
			}
			set
			{
				this.msDispensedMedicationUnitDescription = value;
			}
		}

		/// <summary>
		/// Each field gets a fresh object, an empty string or a fixed enum value, so two items
		/// never share their default medication, pharmacy, prescriber, patient or request objects.
		/// </summary>
		public RefillRequestItem()
		{
			this.mmRequestedMedication = new GalraNo.Erx.Data.Medication();
			this.mmDispensedMedication = new GalraNo.Erx.Data.Medication();
			this.msTaskID = string.Empty;
			this.msMessageID = string.Empty;
			this.mpPharmacy = new GalraNo.Erx.Data.Pharmacy();
			this.mpProvider = new GalraNo.Erx.Data.Prescriber();
			this.mpPatient = new GalraNo.Erx.Data.erxPatient();
			// A new item starts with status NO_REFILLS and deny reason UNSPECIFIED until these are
			// set.
			this.meStatus = GalraNo.Erx.Data.enumSureScriptsRefillStatus.NO_REFILLS;
			this.msNotesToPharmacy = string.Empty;
			this.meDenyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.UNSPECIFIED;
			this.msOriginalRefills = "0";
			this.mbMatchedViaPON = false;
			this.mcRefillRequest = new GalraNo.Erx.RxRefillRequest();
			this.msDispensedMedicationUnitDescription = string.Empty;
			this.msPrescribedMedicationUnitDescription = string.Empty;
		}
	}
}
