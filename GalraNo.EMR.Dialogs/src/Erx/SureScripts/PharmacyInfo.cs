/*
 * Pharmacy record that can be read from and written to the database: PharmacyMapper maps table
 * columns to this class's property names, PharmacyLoader looks up an existing row by NCPDP_ID, and
 * PharmacySaver inserts or updates it. IsNew asks the loader whether a row with the same NCPDP_ID
 * exists, and Save passes this object to the saver, which reads IsNew again to pick an insert or
 * an update. The NCPDP_ID therefore has to be set before IsNew or Save is used. The saver is made
 * once per instance in the constructor, while the loader is only made on the first read of IsNew.
 */
using System;

using GalraNo.Data;
using GalraNo.Erx.SureScripts;
using GalraNo.EMR.Data;

namespace GalraNo.Erx.SureScripts
{
	public class PharmacyInfo : MappableObject
	{
		/// <summary>
		/// The lookup key: IsNew, through the loader, searches for a stored row with this value.
		/// </summary>
		private string m_NCPDP_ID;
        private string m_NPI;
        private string m_Name;
        private string m_AddressLine1;
        private string m_AddressLine2;
        private string m_City;
        private string m_State;
        private string m_Zip;
        private string m_Phone;
        private string m_Fax;
        private string m_ServiceLevel;
        private string m_StoreNumber;
        private string m_PartnerAccount;


        /// <summary>
        /// The dates are not set in the constructor, so they stay at DateTime's default value until
        /// assigned.
        /// </summary>
        private DateTime m_EnrollDate;
        private DateTime m_UnEnrollDate;

        private PharmacySaver m_Saver;
        private PharmacyLoader m_Loader;

        #region Constructors
        
        /// <summary>
        /// Deafult Constructor
        /// </summary>
        public PharmacyInfo()
            : base(typeof(PharmacyInfo))//constructor chaining.  
        {
            // Every string starts empty rather than null.
            this.m_NCPDP_ID = "";
            this.m_NPI = "";
            this.m_Name = "";
            this.m_AddressLine1 ="";
            this.m_AddressLine2 = "";
            this.m_City = "";
            this.m_State = "";
            this.m_Zip = "";
            this.m_Phone = "";
            this.m_Fax = "";
            this.m_ServiceLevel = "";
            this.m_StoreNumber = "";
            this.m_PartnerAccount = "";
            
            this.m_Saver = new PharmacySaver();
            
            
        }

        #region DB Interfaces
        /// <summary>
        /// Each read runs a fresh database query by NCPDP_ID and keeps no result, so a row added
        /// after the last read changes the answer.
        /// </summary>
        public bool IsNew
        {
            get
            {
                //LOAD IF null
                if (null == this.m_Loader)
                {
                    this.m_Loader = new PharmacyLoader();
                }
                //Call load if not loaded
                if (this.m_Loader.IsNew(this))
                {
                    // True means no stored row has this NCPDP_ID; database failures are not caught
                    // here and reach the caller as the loader's exception.
                    return true;
                }
                else
                {
                    return false;
                }
            }    
        }
        /// <summary>
        /// Returns the saver's answer: true when the insert or update ran, false when it threw (the
        /// error is written to Trace) or reported -1 rows.
        /// </summary>
        public bool Save()
        {
            return this.m_Saver.Save(this);
        }
        #endregion DB Interfaces
        #endregion Constructors

        #region Public Access 
        public string NCPDP_ID
        {
            get
            {
                return this.m_NCPDP_ID;
            }
            set
            {
                this.m_NCPDP_ID = value;
            }
        }
        public string NPI
        {
            get
            {
                return this.m_NPI;
            }
            set
            {
                this.m_NPI = value;
            }
        }
        public string Name
        {
            get
            {
                return this.m_Name;
            }
            set
            {
                this.m_Name = value;
            }
        }
        /// <summary>
        /// PharmacyMapper names this property as the target of the address_line_1 column, so
        /// renaming it means changing the map entry too; the same goes for SecondaryAddress and
        /// address_line_2.
        /// </summary>
        public string AddressLine
        {
            get
            {
                return this.m_AddressLine1;
            }
            set
            {
                this.m_AddressLine1 = value;
            }
        }
        public string SecondaryAddress
        {
            get
            {
                return this.m_AddressLine2;
            }
            set
            {
                this.m_AddressLine2 = value;
            }
        }
        public string City
        {
            get
            {
                return this.m_City;
            }
            set
            {
                this.m_City = value;
            }
        }
        public string State
        {
            get
            {
                return this.m_State;
            }
            set
            {
                this.m_State = value;
            }
        }
        public string Zip
        {
            get
            {
                return this.m_Zip;
            }
            set
            {
                this.m_Zip = value;
            }
        }
        public string Phone
        {
            get
            {
                return this.m_Phone;
            }
            set
            {
                this.m_Phone = value;
            }
        }
        public string Fax
        {
            get
            {
                return this.m_Fax;
            }
            set
            {
                this.m_Fax = value;
            }
        }
        public string ServiceLevel
        {
            get
            {
                return this.m_ServiceLevel;
            }
            set
            {
                this.m_ServiceLevel = value;
            }
        }
        public string StoreNumber
        {
            get
            {
                return this.m_StoreNumber;
            }
            set
            {
                this.m_StoreNumber = value;
            }
        }
        public DateTime EnrollDate
        {
            get
            {
                return this.m_EnrollDate;
            }
            set
            {
                this.m_EnrollDate = value;
            }
        }
        public DateTime UnEnrollDate
        {
            get
            {
                return this.m_UnEnrollDate;
            }
            set
            {
                this.m_UnEnrollDate = value;
            }
        }
        /// <summary>Who added and last changed the row (the record-keeping columns).</summary>
        public int CreatedBy { get; set; }
        /// <summary>
        /// Neither record-keeping value is set in the constructor, so both start at 0.
        /// </summary>
        public int ModifiedBy { get; set; }

        /// <summary>
        /// Filled from and saved to the surescripts_partner_account column through PharmacyMapper.
        /// </summary>
        public string PartnerAccount
        {
            get
            {
                return this.m_PartnerAccount;
            }
            set
            {
                this.m_PartnerAccount = value;
            }
        }
        #endregion Public Access 

    }
}
