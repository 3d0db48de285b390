/*
 * Tree node that carries one pharmacy's details (identifiers, address, contact numbers, service
 * level, enrollment dates and account fields) so a TreeView can show pharmacies and hand back
 * their data when a node is picked. Only the name is tied to what the tree shows: setting Name
 * also sets the node's Text. The constructors start every string field empty, never null, and both
 * dates at a fixed date, so a new node can be read without null checks before anything is
 * assigned.
 */
using System;
using System.Windows.Forms;

namespace GalraNo.EMR.Dialogs.ERx
{
	/// <summary>
	/// Summary description for PharmacyNode.
	/// </summary>
	internal class PharmacyNode: System.Windows.Forms.TreeNode
	{
		/// <summary>
		/// NCPDP 
		/// </summary>
		private string msNCPDPID;
		
		/// <summary>
		/// Name
		/// </summary>
		private string msName;
		
		/// <summary>
		/// Address Line 1
		/// </summary>
		private string msAddressLine1;
		
		/// <summary>
		/// Address Line 2
		/// </summary>
		private string msAddressLine2;
		
		/// <summary>
		/// City
		/// </summary>
		private string msCity;
		
		/// <summary>
		/// Zip
		/// </summary>
		private string msZip;
		
		/// <summary>
		/// State
		/// </summary>
		private string msState;
		
		/// <summary>
		/// Fax
		/// </summary>
		private string msFax;
		
		/// <summary>
		/// Phone
		/// </summary>
		private string msPhone;
		
		/// <summary>
		/// Service Level
		/// </summary>
		private string msServiceLevel;
		
		/// <summary>
		/// Enroll Date
		/// </summary>
		private DateTime mdEnrollDate;
		
		/// <summary>
		/// unEnroll date
		/// </summary>
		private DateTime mdUnenrollDate;
		
		/// <summary>
		/// surescript map id
		/// </summary>
		private string msMapID;
		
		/// <summary>
		/// partner account
		/// </summary>
		private string msPartnetAccount;
		
		/// <summary>
		/// store number
		/// </summary>
		private string msStoreNumber;
		
		/// <summary>
		/// native pharmacy id
		/// </summary>
		private string msParmacyID;
		
		/// <summary>
		/// native pharmacy model.
		/// </summary>
		private string msPharmacyModel;
		
		#region properties
		public string NCPDPID
		{
			get{return msNCPDPID;}
			set{msNCPDPID = value;}
		}
		
		/// <summary>
		/// Setting Name also sets the node's Text, so the label in the tree follows the name; none
		/// of the other properties change what is shown.
		/// </summary>
		public string Name
		{
			get{return msName;}
			set
			{
				msName = value;
				this.Text = value;
			}
		}
		
		public string AddressLine1
		{
			get{return msAddressLine1;}
			set{msAddressLine1 = value;}
		}
		
		public string AddressLine2
		{
			get{return msAddressLine2;}
			set{msAddressLine2 = value;}
		}
		
		public string City
		{
			get{return msCity;}
			set{msCity = value;}
		}
		
		public string Zip
		{
			get{return msZip;}
			set{msZip = value;}
		}
		
		public string State
		{
			get{return msState;}
			set{msState = value;}
		}
		
		public string Fax
		{
			get{return msFax;}
			set{msFax = value;}
		}
		
		public string Phone
		{
			get{return msPhone;}
			set{msPhone = value;}
		}
		
		public string ServiceLevel
		{
			get{return msServiceLevel;}
			set{msServiceLevel = value;}
		}
		
		/// <summary>
		/// DateTime can't be null, so an enroll date that was never set reads as the constructor's
		/// fixed date rather than as missing.
		/// </summary>
		public DateTime EnrollDate
		{
			get{return mdEnrollDate;}
			set{mdEnrollDate = value;}
		}
		
		public DateTime UnenrollDate
		{
			get{return mdUnenrollDate;}
			set{mdUnenrollDate = value;}
		}
		
		public string MapID
		{
			get{return msMapID;}
			set{msMapID = value;}
		}
		
		public string PartnetAccount
		{
			get{return msPartnetAccount;}
			set{msPartnetAccount = value;}
		}
		
		public string StoreNumber
		{
			get{return msStoreNumber;}
			set{msStoreNumber = value;}
		}
		
		public string PharmacyID
		{
			get{return this.msParmacyID;}
			set{this.msParmacyID = value;}
		}
		
		public string PharmacyModel
		{
			get{return msPharmacyModel;}
			set{msPharmacyModel = value;}
		}
		
		#endregion properties
		
		/// <summary>
		/// Chains to the named constructor with an empty name, so a node built this way gets the
		/// same defaults and a blank label.
		/// </summary>
		public PharmacyNode()
			:this(string.Empty)
		{}
		
		public PharmacyNode(string PharmacyName)
		{
			// Text and msName are set straight from the argument rather than through Name; the
			// result is the same as assigning Name.
			this.Text = PharmacyName;
			this.msName = PharmacyName;
			// Both image indexes are 0, so the node shows the first image of the tree's ImageList
			// whether it is selected or not.
			SelectedImageIndex = 0;
			ImageIndex = 0;
			// Every string field starts empty rather than null; it only becomes null if a caller
			// assigns null later.
			msNCPDPID = string.Empty;
			msAddressLine1 = string.Empty;
			msAddressLine2 = string.Empty;
			msCity = string.Empty;
			msZip = string.Empty;
			msState = string.Empty;
			msFax = string.Empty;
			msPhone = string.Empty;
			msServiceLevel = string.Empty;
			// Both dates start at 1 January 1951 instead of DateTime's default value.
			mdEnrollDate = new DateTime(1951, 1, 1);
			mdUnenrollDate = new DateTime(1951, 1, 1);
			msMapID = string.Empty;
			msPartnetAccount = string.Empty;
			msStoreNumber = string.Empty;
			msParmacyID = string.Empty;
			msPharmacyModel = string.Empty;
		}
	}
}
