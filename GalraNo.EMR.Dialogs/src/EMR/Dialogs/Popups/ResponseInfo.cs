/*
 * Carries the response to one prescription request along with the prescribed and dispensed
 * medication details. Each Set method changes the status, the notes and the custom-response flag
 * in one step. ResetStatus puts the status fields back to their starting values. The properties
 * under IControlledSubstance only store values and run no logic.
 */
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.PatientModel.StoredProcedures;

namespace GalraNo.EMR.Dialogs.Popups {
	public class ResponseInfo : IControlledSubstance {
		#region Properties
		/// <summary>
		/// Starts empty and is replaced by the constructor argument or the RequestID setter.
		/// </summary>
		string msRequestID = string.Empty;

		public string RequestID {
			get { return msRequestID; }
			set { msRequestID = value; }
		}

		bool m_Processed;
		public bool Processed {
			get { return m_Processed; }
			set { m_Processed = value; }
		}

		public string TaskId {
			get { return m_TaskId; }
			set { m_TaskId = value; }
		}


		string m_TaskId = "";

		public enumPrescriptionStatus Status {
			get { return m_Status; }
			set { m_Status = value; }
		}


		enumPrescriptionStatus m_Status = enumPrescriptionStatus.None;


		public string ApprovedRefills {
			get { return m_ApprovedRefills; }
			set { m_ApprovedRefills = value; }
		}

		string m_ApprovedRefills = "";

		public GalraNo.Erx.Data.enumSureScriptsDenyReason DenyReason {
			get { return m_DenyReason; }
			set { m_DenyReason = value; }
		}

		GalraNo.Erx.Data.enumSureScriptsDenyReason m_DenyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.None;

		public string NotesToPharmacy {
			get { return m_NotesToPharmacy; }
			set { m_NotesToPharmacy = value; }
		}

		string m_NotesToPharmacy = "";

		public string PrescribedMedNotes { get; set; }

		public bool CustomResponse {
			get { return m_CustomResponse; }
			set { m_CustomResponse = value; }
		}

		bool m_CustomResponse = false;
		#endregion

		#region constructors
		public ResponseInfo(string RequestID) {
			msRequestID = RequestID;
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Standard approval: a refill count of 3 is stored as the text "3", notes are cleared and
		/// the response is not marked custom. DenyReason keeps whatever it held.
		/// </summary>
		public void SetApproved(int refills) {
			Status = enumPrescriptionStatus.Approved;
			CustomResponse = false;
			ApprovedRefills = refills.ToString();
			NotesToPharmacy = "";
		}

		/// <summary>
		/// Custom approval: the refills and notes strings are stored exactly as given, and
		/// CustomResponse becomes true.
		/// </summary>
		public void SetApproved(string refills, string notes) {
			Status = enumPrescriptionStatus.Approved;
			CustomResponse = true;
			ApprovedRefills = refills;
			NotesToPharmacy = notes;
		}

		/// <summary>
		/// Standard denial without notes; ApprovedRefills keeps its earlier value.
		/// </summary>
		public void SetDenied(GalraNo.Erx.Data.enumSureScriptsDenyReason reason) {
			Status = enumPrescriptionStatus.Denied;
			CustomResponse = false;
			DenyReason = reason;
			NotesToPharmacy = "";
		}

		/// <summary>
		/// Custom denial that carries notes for the pharmacy and sets CustomResponse to true.
		/// </summary>
		public void SetDenied(GalraNo.Erx.Data.enumSureScriptsDenyReason reason, string notes) {
			Status = enumPrescriptionStatus.Denied;
			CustomResponse = true;
			DenyReason = reason;
			NotesToPharmacy = notes;
		}

		/// <summary>
		/// Returns Status, ApprovedRefills, DenyReason and NotesToPharmacy to their starting
		/// values; CustomResponse stays as it was.
		/// </summary>
		public void ResetStatus() {
			Status = enumPrescriptionStatus.None;
			ApprovedRefills = "";
			DenyReason = GalraNo.Erx.Data.enumSureScriptsDenyReason.None;
			NotesToPharmacy = "";
		}
		#endregion

		#region IControlledSubstance Members
		
		/// <summary>
		/// Null until set, unlike the string fields above, which start empty.
		/// </summary>
		string msProviderID;

		public string ProviderId {
			get { return msProviderID; }
			set { msProviderID = value; }
		}

		public string SearchedMedName { get; set; }

		public string Sig { get; set; }

		public string Quantity { get; set; }

		public string StartDate { get; set; }

		public string WrittenDate { get; set; }

		public bool IsControlledSubstance { get; set; }

		public bool IsSigned { get; set; }

		public string Ndc { get; set; }

		public string DaysSupply { get; set; }

		public string Substitutions { get; set; }

		public string UnitCode { get; set; }

		public string DispensedMedName { get; set; }

		public string DispensedMedSig { get; set; }

		public string DispensedMedQuantity { get; set; }

		public string DispensedMedNdc { get; set; }

		public string DispensedMedNotes { get; set; }

		public string DispensedMedRefills { get; set; }

		public string DispensedMedSubstitutions { get; set; }

		public string DispensedMedDateWritten { get; set; }

		public string DispesnedMedDea { get; set; }

		public string DispensedMedUnitCode { get; set; }
        public string DEAID { get; set; }

        /// <summary>
        /// Starts as Guid.Empty until a patient medication ID is assigned.
        /// </summary>
        System.Guid m_PatientMedGuid = System.Guid.Empty;

        public System.Guid PatientMedGuid
        {
            get { return m_PatientMedGuid; }
            set { m_PatientMedGuid = value; }
        }

		#endregion
	}
}
