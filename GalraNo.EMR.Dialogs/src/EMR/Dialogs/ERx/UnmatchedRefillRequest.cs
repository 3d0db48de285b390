/*
 * Tracks one refill request that could not be matched automatically. It pairs the incoming request
 * data, the matched local data and the response being built, together with match flags and a
 * status. Clone gives an editable copy whose three data objects are copied rather than shared.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ERx
{
	[Serializable()] public class UnmatchedRefillRequest
	{
		private MatchErrorType eMatchErrorType;
		private MatchStatus eMatchStatus;
		private string strRequestID;
		private string strMatchError;
		private bool bPatientMatched;
		private bool bDrugMatched;
		private bool bRxMatched;
		private bool bDirty;
		private bool bAddMedInd;
        private SureScriptsData cRequestData;
		private GalraNoData cGalraNoData;
		private UnmatchedRefillResponse cResponseData;
        private bool mbWasMedAdded = false;
       
		public UnmatchedRefillRequest()
		{
			// MatchErrorType and the three matched flags are not set here, so they keep their
			// default values (the zero enum value and false).
			eMatchStatus = MatchStatus.None;
			strRequestID = string.Empty;
			strMatchError = string.Empty;
			bDirty = false;
			bAddMedInd = false;
			cRequestData = new SureScriptsData();
			cGalraNoData = new GalraNoData();
			cResponseData = new UnmatchedRefillResponse();
		}

		public bool AddMedInd
		{
			get { return bAddMedInd; }
			set
			{ 
				bAddMedInd = value;
				// WasMedAdded latches: it becomes true the first time AddMedInd is set to true and
				// stays true even if AddMedInd is later set back to false.
				if (value) mbWasMedAdded = true;
			}
		}

        public bool WasMedAdded 
        {
            get { return mbWasMedAdded; }
        }
		
		public GalraNoData GalraNoData
		{
			get { return cGalraNoData; }
			set { cGalraNoData = value; }
		}

		public UnmatchedRefillResponse ResponseData
		{
			get { return cResponseData; }
			set { cResponseData = value; }
		}

		public SureScriptsData RequestData
		{
			get { return cRequestData; }
			set { cRequestData = value; }
		}


		public MatchErrorType MatchErrorType
		{
			get { return eMatchErrorType; }
			set { eMatchErrorType = value; }
		}
		
		public MatchStatus MatchStatus
		{
			get { return eMatchStatus; }
			set { eMatchStatus = value; }
		}

		public string RequestID
		{
			get { return strRequestID; }
			set { strRequestID = value; }
		}

		public string MatchError
		{
			get { return strMatchError; }
			set { strMatchError = value; }
		}
		
		public bool PatientMatched
		{
			get { return bPatientMatched; }
			set { bPatientMatched = value; }
		}
		
		public bool DrugMatched
		{
			get { return bDrugMatched; }
			set { bDrugMatched = value; }
		}
	
		public bool RxMatched
		{
			get { return bRxMatched; }
			set { bRxMatched = value; }
		}

		public bool Dirty
		{
			get { return bDirty; }
			set { bDirty = value; }
		}

		public bool Restricted { get; set; }

        public UnmatchedRefillRequest Clone()
        {
            // MemberwiseClone copies the flags, strings, enums and Restricted. The three child
            // objects are then replaced with their own Copy results, so edits to the clone's data
            // do not change this instance, while a null child stays null.
            UnmatchedRefillRequest u_clone = (UnmatchedRefillRequest)MemberwiseClone();
            u_clone.cRequestData = cRequestData == null ? null : cRequestData.Copy();
            u_clone.cGalraNoData = cGalraNoData == null ? null : cGalraNoData.Copy();
            u_clone.cResponseData = cResponseData == null ? null : cResponseData.Copy();
            return u_clone;
        }
	}
}
