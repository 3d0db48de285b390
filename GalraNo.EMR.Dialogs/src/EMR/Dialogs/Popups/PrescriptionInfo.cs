/*
 * Carries one prescription's patient, practice, clinic, provider and comment details as plain
 * strings that are read and written through properties only. No value is checked or converted, so
 * dates of birth, ZIP codes and phone numbers keep whatever text the caller stores. The
 * parameterless constructor sets nothing, so every property reads null until it is assigned.
 */
namespace GalraNo.EMR.Dialogs.Popups
{
	public class PrescriptionInfo
	{
		/// <summary>
		/// Exposed as MedUniqId, not under a name that matches the field.
		/// </summary>
		private string _uniqId;

		/// <summary>
		/// Patient identity and contact fields; each maps one-to-one to the property with the
		/// similar name below.
		/// </summary>
		private string _provider_id;
		private string _person_nbr;
		private string _pat_last_name;
		private string _pat_first_name;
		private string _pat_middle_name;
		private string _pat_prefix;
		private string _pat_suffix;
		private string _pat_email_address;
		/// <summary>
		/// Addresses come in two sets: the fields without a prefix belong to the patient, and the
		/// clinic_ fields below belong to the clinic.
		/// </summary>
		private string _address_line_1;
		private string _address_line_2;
		private string _city;
		private string _state;
		private string _zip;
		private string _home_phone;
		private string _date_of_birth;
		private string _sex;
		private string _practice_name;
		private string _clinic_addr_line_1;
		private string _clinic_addr_line_2;
		private string _clinic_city;
		private string _clinic_state;
		private string _clinic_zip;
		private string _clinic_phone;
		private string _clinic_fax;
		/// <summary>
		/// Provider fields: most properties use the Provider_ prefix, but fax and phone use Prov_,
		/// so search for both spellings when renaming.
		/// </summary>
		private string _prov_dea_nbr;
		private string _prov_last_name;
		private string _prov_first_name;
		private string _prov_middle_name;
		private string _prov_email;
		private string _prov_fax;
		private string _prov_phone;
		private string _SPI_nbr;
		private string _rx_comment;

		/// <summary>
		/// Separate from _person_nbr; the two are set through different properties, and nothing
		/// here keeps them in step.
		/// </summary>
		private string _personId;

		#region properties

		public string Provider_id
		{
			set{_provider_id = value;}
			get{return _provider_id;}
		}
		public string Person_nbr
		{
			set{_person_nbr = value;}
			get{return _person_nbr;}
		}
		public string Pat_last_name
		{
			set{_pat_last_name = value;}
			get{return _pat_last_name;}
		}
		public string Pat_first_name
		{
			set{_pat_first_name = value;}
			get{return _pat_first_name;}
		}
		public string Pat_middle_name
		{
			set{_pat_middle_name = value;}
			get{return _pat_middle_name;}
		}
		public string Pat_prefix
		{
			set{_pat_prefix = value;}
			get{return _pat_prefix;}
		}
		public string Pat_suffix
		{
			set{_pat_suffix = value;}
			get{return _pat_suffix;}
		}
		/// <summary>
		/// The property name differs from its field: Pat_Email reads and writes _pat_email_address.
		/// </summary>
		public string Pat_Email
		{
			set{_pat_email_address = value;}
			get{return _pat_email_address;}
		}
		public string Address_line_1
		{
			set{_address_line_1 = value;}
			get{return _address_line_1;}
		}
		public string Address_line_2
		{
			set{_address_line_2 = value;}
			get{return _address_line_2;}
		}
		public string City
		{
			set{_city = value;}
			get{return _city;}
		}
		public string State
		{
			set{_state = value;}
			get{return _state;}
		}
		public string Zip
		{
			set{_zip = value;}
			get{return _zip;}
		}
		public string Home_phone
		{
			set{_home_phone = value;}
			get{return _home_phone;}
		}
		/// <summary>
		/// Kept as text, with no date parsing or format check here.
		/// </summary>
		public string Date_of_birth
		{
			set{_date_of_birth = value;}
			get{return _date_of_birth;}
		}
		public string Sex
		{
			set{_sex = value;}
			get{return _sex;}
		}
		public string Practice_name
		{
			set{_practice_name = value;}
			get{return _practice_name;}
		}
		public string Clinic_addr_line_1
		{
			set{_clinic_addr_line_1 = value;}
			get{return _clinic_addr_line_1;}
		}
		public string Clinic_addr_line_2
		{
			set{_clinic_addr_line_2 = value;}
			get{return _clinic_addr_line_2;}
		}
		public string Clinic_city
		{
			set{_clinic_city = value;}
			get{return _clinic_city;}
		}
		public string Clinic_state
		{
			set{_clinic_state = value;}
			get{return _clinic_state;}
		}
		public string Clinic_zip
		{
			set{_clinic_zip = value;}
			get{return _clinic_zip;}
		}
		public string Clinic_phone
		{
			set{_clinic_phone = value;}
			get{return _clinic_phone;}
		}
		public string Clinic_fax
		{
			set{_clinic_fax = value;}
			get{return _clinic_fax;}
		}
		/// <summary>
		/// Backed by _prov_dea_nbr, not a field with a matching name.
		/// </summary>
		public string Provider_dea_nbr
		{
			set{_prov_dea_nbr = value;}
			get{return _prov_dea_nbr;}
		}
		public string Provider_last_name
		{
			set{_prov_last_name = value;}
			get{return _prov_last_name;}
		}
		public string Provider_first_name
		{
			set{_prov_first_name = value;}
			get{return _prov_first_name;}
		}
		public string Provider_middle_name
		{
			set{_prov_middle_name = value;}
			get{return _prov_middle_name;}
		}
		public string Provider_email
		{
			set{_prov_email = value;}
			get{return _prov_email;}
		}
		public string Prov_fax
		{
			set{_prov_fax = value;}
			get{return _prov_fax;}
		}
		public string Prov_phone
		{
			set{_prov_phone = value;}
			get{return _prov_phone;}
		}
		public string SPI_nbr
		{
			set{_SPI_nbr = value;}
			get{return _SPI_nbr;}
		}

		/// <summary>
		/// A free-text comment, stored unchanged.
		/// </summary>
		public string Rx_comment
		{
			set{_rx_comment = value;}
			get{return _rx_comment;}
		}

		/// <summary>
		/// Reads and writes _uniqId.
		/// </summary>
		public string MedUniqId
		{
			set{_uniqId = value;}
			get{return _uniqId;}
		}

		public string PersonId
		{
			set{_personId = value;}
			get{return _personId;}
		}
		#endregion
		public PrescriptionInfo()
		{
		}
	}
}
