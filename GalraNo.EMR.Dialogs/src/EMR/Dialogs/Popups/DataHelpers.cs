/*
 * Plain records for the popup dialogs: quadrant id and name pairs, and pharmacy details that can
 * be built from the data layer's pharmacy record, either explicitly or through an implicit
 * conversion. Both classes start every string field as empty rather than null. PharmacyData's
 * constructors call Clean first, so any field the copy does not set keeps its default.
 */
using System;
using System.Collections;

using GalraNo.Core;

namespace GalraNo.EMR.Dialogs.Popups
{
	/// <summary>
	/// Holds the id and name of a quadrant.
	/// </summary>
	public class QuadrantData
	{
		#region Data Members

		/// <summary>
		/// Both fields are set to empty in the constructor, so a new instance never returns null
		/// until a caller assigns one.
		/// </summary>
		string _quadrantId;
		string _quadrantName;
		#endregion

		#region Constructor

		public QuadrantData()
		{
			_quadrantId = String.Empty;
			_quadrantName = String.Empty;			
		}
		#endregion

		#region Properties

		public string QuadrantName
		{
			get { return _quadrantName; }
			set { _quadrantName = value; }
		}

		public string QuadrantID
		{
			get { return _quadrantId; }
			set { _quadrantId = value; }
		}

        /// <summary>
        /// ArrayList.ToArray(Type) builds an array of that element type. An empty list gives a
        /// zero-length array, and any element that is not a QuadrantData makes the call throw
        /// InvalidCastException.
        /// </summary>
        public static QuadrantData[] BuildArray(System.Collections.ArrayList alQuadrant)
        {
            return (QuadrantData[])alQuadrant.ToArray(typeof(QuadrantData));        
        }
		#endregion
	}

	/// <summary>
	/// Holds the details of a pharmacy.
	/// </summary>
	public class PharmacyData
	{

		#region Data Members

		private string _pharmacyName;
		private string _pharmacyAddr1;
		private string _pharmacyAddr2;
		private string _pharmacyCity;
		private string _pharmacyState;
		private string _pharmacyZip;

		private string _ncpdpid;
		private string _phone;
		private string _fax;
		private string _pharmLastName;
		private string _pharmFirstName;
		private string _pharmacyID;

		private bool _activeErx;

		#endregion

		#region Constructors

		public PharmacyData()
		{
			// Clean sets every string to empty and ActiveErx to true.
			this.Clean();
		}

		/// <summary> Constructor
		/// </summary>
		/// <param name="pd">The pharmacy data to copy from.</param>
		public PharmacyData(GalraNo.EMR.Data.Medication.PharmacyData pd)
		{
			// Clean runs first so that fields the copy leaves alone, such as ActiveErx (true),
			// keep their defaults. Each copied value replaces an empty string, so a null in the
			// source becomes null here.
			this.Clean();

			this.AddressLine1 = pd.AddressLine1;
			this.AddressLine2 = pd.AddressLine2;
			this.City = pd.City;
			this.Fax = pd.Fax;
			this.NCPDPID = pd.NCPDPID;
			// The source record is not read for pharmacist names; they are set to blank.
			this.PharmacistFirstName = String.Empty;
			this.PharmacistLastName = String.Empty;
			this.PharmacyID = pd.PharmacyID;
			this.PharmacyName = pd.PharmacyName;
			this.Phone = pd.Phone;
			this.State = pd.State;
			this.Zip = pd.Zip;
		}

		/// <summary>The data layer's pharmacy as this record (null stays null).</summary>
		public static implicit operator PharmacyData(GalraNo.EMR.Data.Medication.PharmacyData pd)
		{
			// The null check is needed because the copy constructor reads pd's properties, which
			// would throw on null.
			return pd == null ? null : new PharmacyData(pd);
		}
		#endregion

		#region Behaviors
		/// <summary>
		/// ActiveErx is the only field that does not default to empty; it becomes true.
		/// </summary>
		private void Clean()
		{
			this._activeErx = true;
			this._fax = String.Empty;
			this._ncpdpid = String.Empty;
			this._pharmacyAddr1 = String.Empty;
			this._pharmacyAddr2 = String.Empty;
			this._pharmacyCity = String.Empty;
			this._pharmacyID = String.Empty; 
			this._pharmacyName = String.Empty;
			this._pharmacyState = String.Empty;
			this._pharmacyZip = String.Empty;
			this._pharmFirstName = String.Empty;
			this._pharmLastName = String.Empty;
			this._phone = String.Empty;
		}
		#endregion

		#region Properties
		/// <summary>
		/// Pharmacies converted from the data layer always start with this value set to true,
		/// because it is never copied from the source.
		/// </summary>
		public bool ActiveErx 
		{
			get { return this._activeErx; }
			set { this._activeErx = value; }
		}

		/// <summary>A second phone number of the pharmacy (none from the pharmacy master).</summary>
		public string AlternatePhone { get; set; } = String.Empty;

		public string PharmacyID
		{
			get { return this._pharmacyID; }
			set { this._pharmacyID = value; }
		}

		public string PharmacistFirstName
		{
			get { return this._pharmFirstName; }
			set { this._pharmFirstName = value; }
		}

		public string PharmacistLastName
		{
			get { return this._pharmLastName; }
			set { this._pharmLastName = value; }
		}

		public string Fax
		{
			get { return this._fax; }
			set { this._fax = value; }
		}

		public string Phone
		{
			get { return this._phone; }
			set { this._phone = value; }
		}

		public string NCPDPID
		{
			get { return this._ncpdpid; }
			set { this._ncpdpid = value; }
		}

		public string Zip
		{
			get { return this._pharmacyZip; }
			set { this._pharmacyZip = value; }
		}

		public string City
		{
			get { return this._pharmacyCity; }
			set { this._pharmacyCity = value ; }
		}

		public string State
		{
			get { return this._pharmacyState; }
			set { this._pharmacyState = value; }
		}

		public string AddressLine2
		{
			get { return this._pharmacyAddr2; }
			set { this._pharmacyAddr2 = value; }
		}

		public string AddressLine1
		{
			get { return this._pharmacyAddr1; }
			set { this._pharmacyAddr1 = value; }
		}

		public string PharmacyName
		{
			get { return this._pharmacyName; }
			set { this._pharmacyName = value; }
		}
		#endregion
	}
}
