/*
 * Holds the inputs and the result of routing a patient's prescriptions to a pharmacy, in a form a
 * PropertyGrid can show through System.ComponentModel attributes. PharmacyRoutingData chains its
 * constructors so that each one first resets every field through Clean and then sets the values it
 * was given. The helper class loads the quadrant list from the database once into a static list
 * that all callers share, and finds quadrants by name in that list.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing.Design;
using GalraNo.DataAccess;

namespace GalraNo.EMR.Dialogs.Popups
{
	public class PharmacyRoutingData
	{
		#region private data access variables and methods
		private string _pharmacyId;
		private string _pharmacyName;
		private string _patientZIP;
		private bool _apptTodayInd;
		private bool _alwaysPickupInd;
		private QuadrantData _quadrant;
		private string _patientId;

		/// <summary>
		/// Clean runs before any overload body, so strings left unset are empty rather than null,
		/// and Quadrant is a fresh QuadrantData.
		/// </summary>
		public PharmacyRoutingData() { Clean(); }

		public PharmacyRoutingData(string PatientId) : this() { _patientId = PatientId; }

		public PharmacyRoutingData(string PatientId, string PatientZip) 
			: this(PatientId) { _patientZIP = PatientZip; }

		public PharmacyRoutingData(string PatientId, string PatientZip, QuadrantData Quadrant) 
			: this(PatientId, PatientZip) { _quadrant = Quadrant; }

		public PharmacyRoutingData(string PatientId, string PatientZip, QuadrantData Quadrant, bool ApptToday) 
			: this(PatientId, PatientZip, Quadrant) { _apptTodayInd = ApptToday; }

		/// <summary>
		/// The five-argument form runs Clean and then sets the patient ID, ZIP, quadrant,
		/// appointment flag and pickup flag, in that order, with each body running after the one it
		/// chains to.
		/// </summary>
		public PharmacyRoutingData(string PatientId, string PatientZip, QuadrantData Quadrant
			, bool ApptToday, bool AlwaysPickup) : this(PatientId, PatientZip, Quadrant, ApptToday)
			 { _alwaysPickupInd = AlwaysPickup; }

		private void Clean()
		{
			_patientId = string.Empty;
			_pharmacyName = string.Empty;
			_pharmacyId = string.Empty;
			_patientZIP = string.Empty;
			_quadrant = new QuadrantData();
			_apptTodayInd = false;
			_alwaysPickupInd = false;
		}
		#endregion

		#region public properties
		
		/// <summary>
		/// Browsable(false) keeps the patient ID off the grid, but code can still read and write
		/// it.
		/// </summary>
		[Browsable(false)]
		[Category("Routing Data")]
		public string PatientID
		{
			get {return _patientId;}
			set {_patientId = value;}
		}

		[Category("Routing Data")]
		[DefaultValue(false)]
		[DisplayName("Patient has an appointment today")]
		[Description("Identifies if the patient has an appointment today and will, therefore, pickup any prescriptions.")]
		public bool HasAppointmentToday
		{
			get {return _apptTodayInd;}
			set {_apptTodayInd = value;}
		}

		[DefaultValue(typeof(bool), "AlwaysPickup")]
		[DisplayName("Patient always pick's up prescriptions")]
		[Category("Routing Data")]
		[Description("Determines if the patient has opted to always pickup medications.")]
		public bool AlwaysPickup
		{
			get{return _alwaysPickupInd;}
			set {_alwaysPickupInd = value;}
		}

		[DefaultValue(typeof(string), "Quadrant")]
		[Category("Routing Data")]
		[Description("Identifies the quadrant associated with this patient's ZIP code.")]
		[TypeConverter(typeof(GalraNo.EMR.Dialogs.Popups.QuadrantNameConverter))]
		public QuadrantData Quadrant
		{
			get{return _quadrant;}
			set{_quadrant = value;}
		}

		[DisplayName("Patient's ZIP code")]
		[Description("The patient's current ZIP code.")]
		[Category("Routing Data")]
		[ReadOnly(true)]
		[DefaultValue(typeof(string), "PatientZip")]
		public string PatientZip
		{
			get{return _patientZIP;}
			set{_patientZIP = value;}
		}

		[DisplayName("Pharmacy")]
		[Description("The pharmacy selected by the routing process based upon the data supplied")]
		[ReadOnly(true)]
		[Category("Routing Data")]
		public string PharmacyID
		{
			get{return _pharmacyId;}
			set{_pharmacyId = value;}
		}
		#endregion
	}

	public class PharmacyRoutingPropertyGridHelper
	{
		/// <summary>
		/// Once filled, this list is reused for the life of the process; nothing here reloads it.
		/// </summary>
		private static ArrayList quadrantAl;

		static public ArrayList GetQuandrants()
		{
			if(quadrantAl == null)
			{
				DbHelper db = new DbHelper();
				quadrantAl = new ArrayList(db.GetQuadrants());
			}
			return quadrantAl;
		}

		static public QuadrantData GetQuadrant(string QuadrantName)
		{
			QuadrantData retVal = new QuadrantData();
			// Fills the cache first so the loop below has a list to walk.
			if(quadrantAl == null)
				GetQuandrants();
			foreach(QuadrantData q in quadrantAl)
			{
				// Uses a culture-sensitive string comparison, and the first match wins; if no name
				// matches, including a null name, the caller gets the empty QuadrantData created
				// above rather than null.
				if(q.QuadrantName.CompareTo(QuadrantName) == 0) { retVal = q; break;}
			}
			return retVal;
		}
	}
}
