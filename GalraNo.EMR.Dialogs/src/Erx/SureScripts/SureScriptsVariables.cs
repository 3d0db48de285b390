/*
 * Holds the plain data passed around for an unmatched refill request. UnmatchedRefillRequest
 * bundles the pharmacy-side SureScriptsData, the local GalraNoData it is matched against, and the
 * UnmatchedRefillResponse that answers it, plus match flags and a MatchStatus. Each class is a set
 * of get/set properties over private fields with no validation or logic, so callers decide the
 * order in which fields are filled. The enums supply the status, the error kind and the list view
 * column values.
 */
namespace GalraNo.Erx.SureScripts
{
	/// <summary>
	/// Creating a request also creates its three child objects, so RequestData, GalraNoData and
	/// ResponseData are non-null until a caller overwrites one of these public fields.
	/// </summary>
	public class UnmatchedRefillRequest
	{
		#region Variables

		/// <summary>
		/// Not set in the constructor, so a new request reports NonMatchedPatient, the zero member
		/// of MatchErrorType.
		/// </summary>
		private MatchErrorType eMatchErrorType;
		private MatchStatus eMatchStatus;
		private string strRequestID;
		private string strMatchError;
		/// <summary>
		/// The three match flags start false and change only through their properties.
		/// </summary>
		private bool bPatientMatched;
		private bool bDrugMatched;
		private bool bRxMatched;
		public SureScriptsData RequestData;
		public GalraNoData GalraNoData;
		public UnmatchedRefillResponse ResponseData;

		#endregion

		#region Constructor

		public UnmatchedRefillRequest()
		{
			// Set explicitly because the field's default would be Unmatchable, the zero member of
			// MatchStatus.
			eMatchStatus = MatchStatus.None;
			strRequestID = string.Empty;
			strMatchError = string.Empty;

			RequestData = new SureScriptsData();
			this.GalraNoData = new GalraNoData();
			this.ResponseData = new UnmatchedRefillResponse();
		}

		#endregion

		#region Properties

		public MatchErrorType MatchErrorType{get { return eMatchErrorType; } set { eMatchErrorType = value; }}
		public MatchStatus MatchStatus{get { return eMatchStatus; } set { eMatchStatus = value; }}
		public string RequestID{get { return strRequestID; } set { strRequestID = value; }} 
		public string MatchError {get { return strMatchError; } set { strMatchError = value; }}
		public bool PatientMatched{get { return bPatientMatched; }set { bPatientMatched = value; }}
		public bool DrugMatched{get { return bDrugMatched; }set { bDrugMatched = value; }}
		public bool RxMatched {get { return bRxMatched; }set { bRxMatched = value; }}
		
		#endregion

	}

	public class UnmatchedRefillResponse
	{
		private string strDenialReasonCode;
		private string strApprovalCode;
		private string strGrantedAmount;
		private string strNoteToPharmacy;

		/// <summary>
		/// A new response starts with a nonblank denial reason code of "Z", while approval code,
		/// refills granted and pharmacy note start empty, so a response left untouched still
		/// carries that denial code.
		/// </summary>
		public UnmatchedRefillResponse()
		{
			strDenialReasonCode = "Z";
			strApprovalCode = string.Empty;
			strGrantedAmount = string.Empty;
			strNoteToPharmacy = string.Empty;
		}

		public string DenialReasonCode {get { return strDenialReasonCode; }set { strDenialReasonCode = value; } }
		public string ApprovalCode { get { return strApprovalCode; } set { strApprovalCode = value; } }
		/// <summary>
		/// The refill count is kept as text with no numeric check, so any string, including an
		/// empty one, is accepted.
		/// </summary>
		public string RefillsGranted { get { return strGrantedAmount; }set { strGrantedAmount = value; }}
		public string NoteToPharmacy {get { return strNoteToPharmacy; }set { strNoteToPharmacy = value; } }
	}

	public class GalraNoData
	{
		#region Variables

		private string strProviderID;
		private string strPatientID;
		private string strPatientName;
		private string strPrescriberDescription;
		private string strPatientAddress;
		private string strPatientDOB;
		private string strPatientPhone;
		private string strPharmacyId;
		private string strNDC;
		private string strMedication;

		#endregion

		#region Constructor

		/// <summary>
		/// All ten fields start empty, so these properties read as empty strings rather than null
		/// unless a caller assigns null.
		/// </summary>
		public GalraNoData()
		{
			strProviderID = string.Empty;
			strPatientID = string.Empty;
			strPatientName = string.Empty;
			strPrescriberDescription = string.Empty;
			strPatientAddress = string.Empty;
			strPatientDOB = string.Empty;
			strPatientPhone = string.Empty;
			strPharmacyId = string.Empty;

			strNDC = string.Empty;
			strMedication = string.Empty;
		}

		#endregion

		public string NDC {get { return strNDC; }set { strNDC = value; }}
		public string Medication { get { return strMedication; } set { strMedication = value; } }
		public string ProviderID { get { return strProviderID; } set { strProviderID = value; } }
		public string PatientID { get { return strPatientID; }set { strPatientID = value; }}
		public string PatientName {get { return strPatientName; } set { strPatientName = value; }}
		public string PrescriberDescription {get { return strPrescriberDescription; }set { strPrescriberDescription = value; }}
		public string PatientAddress {get { return strPatientAddress; }set { strPatientAddress = value; } }
		public string PatientDOB {get { return strPatientDOB; } set { strPatientDOB = value; }}
		public string PatientPhone {get { return strPatientPhone; }set { strPatientPhone = value; }}
		public string PharmacyId{ get { return strPharmacyId; } set { strPharmacyId = value; }}
	}

	public class SureScriptsData
	{
		#region Variables

		private string strSSId;
		private string strMedRequest;
		private string strNDC;
		private string strPatPhone;
		private string strDOB;
		private string strPatAddress;
		private string strName;
		private string strPharmacyNcpdp;
		private string strNoteFromPharmacy;
		private string strSIG;
		private string strPharmacyName;
		private string strPharmacyAddress1;
		private string strPharmacyAddress2;
		private string strPharmacyCity;
		private string strPharmacyState;
		private string strPharmacyZip;
		private string strPharmacyPhone;
		#endregion

		#region Constructor
		
		/// <summary>
		/// Only ten of the seventeen fields are set here; Phone and the pharmacy name, address
		/// lines, city, state and zip read as null until assigned, so callers must handle null for
		/// those while the rest start empty.
		/// </summary>
		public SureScriptsData()
		{
			strSSId = string.Empty;
			strMedRequest = string.Empty;
			strNDC = string.Empty;
			strPharmacyPhone = string.Empty;
			strDOB = string.Empty;
			strPatAddress = string.Empty;
			strName = string.Empty;
			strPharmacyNcpdp = string.Empty;
			strNoteFromPharmacy = string.Empty;
			strSIG = string.Empty;
		}



		#endregion

		#region Properties

		public string PharmacyName { get { return strPharmacyName; } set { strPharmacyName = value; } }
		public string PharmacyAddress1 { get { return strPharmacyAddress1; } set { strPharmacyAddress1 = value; } }
		public string PharmacyAddress2 { get { return strPharmacyAddress2; } set { strPharmacyAddress2 = value; } }
		public string PharmacyCity { get { return strPharmacyCity; } set { strPharmacyCity = value; } }
		public string PharmacyState { get { return strPharmacyState; } set { strPharmacyState = value; } }
		public string PharmacyZip { get { return strPharmacyZip; } set { strPharmacyZip = value; } }
		public string PharmacyPhone { get { return strPharmacyPhone; } set { strPharmacyPhone = value; } }
		public string SureScriptsID{ get { return strSSId; } set { strSSId = value; } }
		public string MedRequested{ get { return strMedRequest; } set { strMedRequest = value; } }
		public string RequestNDC { get { return strNDC; } set { strNDC = value; } }
		public string Phone { get { return strPatPhone; } set { strPatPhone = value; } }
		public string DOB { get { return strDOB; } set { strDOB = value; } }
		public string Address { get { return strPatAddress; } set { strPatAddress = value; } }
		public string Name { get { return strName; } set { strName = value; } }
		public string NCPDPID { get { return strPharmacyNcpdp; } set { strPharmacyNcpdp = value; } }
		public string NoteFromPharmacy { get { return strNoteFromPharmacy; } set { strNoteFromPharmacy = value; } }
		public string SIG { get { return strSIG; } set { strSIG = value; } }
		#endregion
	}

	/// <summary>
	/// No explicit values, so NonMatchedPatient is 0, NonMatchedDrug 1 and NonMatchedRx 2.
	/// </summary>
	public enum MatchErrorType
	{
		NonMatchedPatient,
		NonMatchedDrug,
		NonMatchedRx
	}

	/// <summary>
	/// Values follow declaration order from 0, so Unmatchable is 0 and None is 1; inserting a
	/// member shifts every later value wherever these are stored as numbers.
	/// </summary>
	public enum MatchStatus
	{
		Unmatchable,
		None,
		Fetched,
		Linked,
		Matched,
		MatchedNoMed,
		MatchedNoRx,
		Denied,
		DeniedOther,
		Approved,
		ApprovedOther,
		Error,
		Submitted
	}

	/// <summary>
	/// Numbered explicitly from 1 to 12, so no member equals 0 and reordering the lines does not
	/// change any value.
	/// </summary>
	public enum UnmatchedRxListViewColumns
	{
		PatName = 1,
		Medication = 2,
		SIG = 3,
		Qty = 4,
		Refills = 5,
		Written = 6,
		PharmacyNote = 7,
		To = 8,
		From = 9,
		DEA = 10,
		DaysSupplied = 11,
		LastFilled = 12
	}
}
