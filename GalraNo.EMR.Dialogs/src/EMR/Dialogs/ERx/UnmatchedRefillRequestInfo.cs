/*
 * Defines the three serializable data holders carried by an unmatched refill request: the response
 * being prepared, the locally matched patient, prescriber and medication values, and the values
 * received with the request itself. Every field is a string or an int, so each Copy method, a
 * MemberwiseClone, yields an object whose fields can be reassigned without affecting the source.
 * UnmatchedRefillRequest.Clone relies on these copies.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ERx
{
    [Serializable()]
    public class UnmatchedRefillResponse
    {
        private string strDenialReasonCode;
		private string strApprovalCode;
		private string strGrantedAmount;
		private string strNoteToPharmacy;

        public UnmatchedRefillResponse()
        {
            // The denial reason code starts as "Z" rather than empty, so a new response carries
            // that code until a caller assigns another; the other three values start empty.
            strDenialReasonCode = "Z";	
			strApprovalCode = string.Empty;
			strGrantedAmount = string.Empty;
			strNoteToPharmacy = string.Empty;
        }

        public string DenialReasonCode
        {
            get { return strDenialReasonCode; }
            set { strDenialReasonCode = value; }
        }

        public string ApprovalCode
        {
          get { return strApprovalCode; }
          set { strApprovalCode = value; }
        }
		
        /// <summary>
        /// The refill count is kept as text in strGrantedAmount; nothing here parses or
        /// range-checks it.
        /// </summary>
        public string RefillsGranted
        {
            get { return strGrantedAmount; }
            set { strGrantedAmount = value; }
        }
		
        public string NoteToPharmacy
        {
            get { return strNoteToPharmacy; }
            set { strNoteToPharmacy = value; }
        }

        internal UnmatchedRefillResponse Copy()
        {
            // A shallow copy is enough here because all four fields are immutable strings.
            return (UnmatchedRefillResponse)MemberwiseClone();
        }
    }


    [Serializable()]
    public class GalraNoData
    {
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


        public GalraNoData()
        {
            // All ten fields start empty rather than null, so callers can read any property of a
            // new instance without a null check.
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

		public string NDC
		{
			get { return strNDC; }
			set { strNDC = value; }
		}

		public string Medication
		{
			get { return strMedication; }
			set { strMedication = value; }
		}

		public string ProviderID
		{
			get { return strProviderID; }
			set { strProviderID = value; }
		}

		public string PatientID
		{
			get { return strPatientID; }
			set { strPatientID = value; }
		}

		public string PatientName
		{
			get { return strPatientName; }
			set { strPatientName = value; }
		}

		public string PrescriberDescription
		{
			get { return strPrescriberDescription; }
			set { strPrescriberDescription = value; }
		}

		public string PatientAddress
		{
			get { return strPatientAddress; }
			set { strPatientAddress = value; }
		}

		public string PatientDOB
		{
			get { return strPatientDOB; }
			set { strPatientDOB = value; }
		}

		public string PatientPhone
		{
			get { return strPatientPhone; }
			set { strPatientPhone = value; }
		}

		public string PharmacyId
		{
			get { return strPharmacyId; }
			set { strPharmacyId = value; }
		}

        internal GalraNoData Copy()
        {
            // Shallow copy, sufficient because every field is a string.
            return (GalraNoData)MemberwiseClone();
        }
    }

    [Serializable()]
    public class SureScriptsData
    {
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
        private int iDeaClass;

        /// <summary>
        /// These pharmacy fields, except strPharmacyPhone, are not set in the constructor, so their
        /// properties read null until assigned.
        /// </summary>
        private string strPharmacyName;
        private string strPharmacyAddress1;
        private string strPharmacyAddress2;
        private string strPharmacyCity;
        private string strPharmacyState;
        private string strPharmacyZip;
        private string strPharmacyPhone;

		public SureScriptsData()
		{
			// The constructor fills the request fields with empty strings and DeaClass with 0.
			// strPatPhone is not among them, so Phone reads null on a new instance while
			// PharmacyPhone reads empty.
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
			iDeaClass = 0;
		}

        #region Properties

        public string PharmacyName
        {
            get { return strPharmacyName; }
            set { strPharmacyName = value; }
        }		

        public string PharmacyAddress1
        {
            get { return strPharmacyAddress1; }
            set { strPharmacyAddress1 = value; }
        }

        public string PharmacyAddress2
        {
            get { return strPharmacyAddress2; }
            set { strPharmacyAddress2 = value; }
        }

        public string PharmacyCity
        {
            get { return strPharmacyCity; }
            set { strPharmacyCity = value; }
        }

        public string PharmacyState
        {
            get { return strPharmacyState; }
            set { strPharmacyState = value; }
        }

        public string PharmacyZip
        {
            get { return strPharmacyZip; }
            set { strPharmacyZip = value; }
        }

        public string PharmacyPhone
        {
            get { return strPharmacyPhone; }
            set { strPharmacyPhone = value; }
        }

        public string SureScriptsID
        {
            get { return strSSId; }
            set { strSSId = value; }
        }

        public string MedRequested
        {
            get { return strMedRequest; }
            set { strMedRequest = value; }
        }

        /// <summary>
        /// RequestNDC is backed by strNDC and is separate storage from the NDC auto-property below;
        /// setting one leaves the other unchanged.
        /// </summary>
        public string RequestNDC
        {
            get { return strNDC; }
            set { strNDC = value; }
        }

        public string Phone
        {
            get { return strPatPhone; }
            set { strPatPhone = value; }
        }

        public string DOB
        {
            get { return strDOB; }
            set { strDOB = value; }
        }

        public string Address
        {
            get { return strPatAddress; }
            set { strPatAddress = value; }
        }

        public string Name
        {
            get { return strName; }
            set { strName = value; }
        }

        public string NCPDPID
        {
            get { return strPharmacyNcpdp; }
            set { strPharmacyNcpdp = value; }
        }


        public string NoteFromPharmacy
        {
            get { return strNoteFromPharmacy; }
            set { strNoteFromPharmacy = value; }
        }


        public string SIG
        {
            get { return strSIG; }
            set { strSIG = value; }
        }

		/// <summary>
		/// DeaClass is the only numeric value here; it starts at 0 and is stored without a range
		/// check.
		/// </summary>
		public int DeaClass
		{
			get { return iDeaClass; }
			set { iDeaClass = value; }
		}

        /// <summary>
        /// These auto-properties have no initializer, so each reads null until assigned.
        /// </summary>
        public string RequestedAmount { get; set; }
        public string RequestedRefillQty { get; set; }
        public string WrittenDate { get; set; }
        public string SentTo { get; set; }
        public string SentFrom { get; set; }
        public string NDC { get; set; }
        public string DaysSupply { get; set; }
        public string LastFilledDate { get; set; }
        #endregion

        internal SureScriptsData Copy()
        {
            // MemberwiseClone also copies the auto-property backing fields, so the copy keeps
            // every value shown above.
            return (SureScriptsData)MemberwiseClone();
        }
    }
}
