/*
 * Defines how PharmacyInfo maps to the erx_pharmacy_mstr table: each AddMapItem pairs a column
 * name with a PharmacyInfo property name, and the shared record-keeping columns are added from
 * RecordKeepingMapper. PharmacyLoader and PharmacySaver both inherit from this class, so the
 * select, insert and update statements they use come from this one map.
 */
using GalraNo.Data;
using GalraNo.Erx.SureScripts;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.Sig;
using GalraNo.EMR.Data;

namespace GalraNo.Erx.SureScripts
{
    /// <summary>
	/// Summary description for PharmacyMapper.
	/// </summary>
	public class PharmacyMapper: MapBase
	{
		public PharmacyMapper()
			:base()
		{
            // The type is set first, so the base class knows which object type the column map is
            // for.
            this.MappingObjectType = typeof(PharmacyInfo);
			
			this.AddDataSourceNames("erx_pharmacy_mstr");
			
			this.AddMapItem("NCPDP_ID", "NCPDP_ID");
            this.AddMapItem("npi", "NPI");
            this.AddMapItem("name", "Name");
            this.AddMapItem("address_line_1", "AddressLine");
            this.AddMapItem("address_line_2", "SecondaryAddress");
            this.AddMapItem("city", "City");
            this.AddMapItem("state", "State");
            this.AddMapItem("zip", "Zip");
            this.AddMapItem("phone", "Phone");
            this.AddMapItem("fax", "Fax");
            this.AddMapItem("service_level", "ServiceLevel");
            this.AddMapItem("store_number", "StoreNumber");
            this.AddMapItem("surescripts_partner_account", "PartnerAccount");
            // Enrollment dates map to DateTime properties, unlike the string fields around them.
            this.AddMapItem("surescripts_enroll_date", "EnrollDate");
            this.AddMapItem("surescripts_unenroll_date", "UnEnrollDate");

            RecordKeepingMapper m = new RecordKeepingMapper();
            // The record-keeping columns are added with an empty prefix, so their names are used
            // as RecordKeepingMapper gives them.
            this.AddMapItems("", m.MapList);
		}
	}
}
