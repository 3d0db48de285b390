/*
 * Exposes the panel's backing DataRow through a string-keyed indexer that maps names such as
 * "OBR_NUM" or "PATIENT_NAME" onto row columns. Reads turn DBNull into empty text. Writes turn
 * empty text into DBNull for selected columns. ImportPanel wraps an existing row and at once calls
 * ReadComment, which loads the panel's OBR-level comment rows and stores their joined text through
 * the same indexer. AssignOrder copies order, patient and provider values through the setter, so
 * the setter's conversions and padding apply to them. SqlText doubles single quotes for values
 * placed inside SQL literals, here and in the other parts of the class.
 */
using System;
using System.Text;
using System.Data;
using System.Data.Common;
using GalraNo.Data;

namespace GalraNo.Interfaces.LabResultsEntry
{
	public partial class LabPanel
	{
		/// <summary>
		/// The DataRow object that is the base of this instance. This is a direct reference, hence users
		/// of this class must understand the effects of using this object directly.
		/// </summary>
		protected internal DataRow m_PanelRow = null;
		/// <summary>
		/// Backs the "CODE" key. The value lives only on this instance and is never written to the
		/// row, so a panel built again by ImportPanel starts with it empty.
		/// </summary>
		private string m_TestCode = "";

		/// <summary>
		/// Gets or sets a property of this instance.
		/// </summary>
		public string this[string prop]
		{
			// Every key reads from m_PanelRow, so a panel without a row fails before any lookup.
			// Unknown keys throw rather than returning empty text.
			get
			{
				string ret = "";

				if (m_PanelRow == null)
					throw new Exception("No panel is associated with this object.");

				// Keys are matched case-sensitively by the switch, and each maps to a column with
				// a different name. For example, "GENDER" reads column sex and "OBR_NUM" reads
				// unique_obr_num.
				switch (prop)
				{
					case "ALT_PATIENT_ID":
						// Keys read with a direct (string) cast assume the column holds text, and
						// any other type raises InvalidCastException. Keys read through
						// Convert.ToString, such as ENTERPRISE_ID, accept any column type.
						ret = (!Convert.IsDBNull(m_PanelRow["alt_patient_id"]) ? (string)m_PanelRow["alt_patient_id"] : "");
						break;
					case "ENTERPRISE_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["enterprise_id"]) ? m_PanelRow["enterprise_id"] : "");
						break;
					case "PRACTICE_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["practice_id"]) ? m_PanelRow["practice_id"] : "");
						break;
					case "OBR_NUM":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["unique_obr_num"]) ? m_PanelRow["unique_obr_num"] : "");
						break;
					case "ORDER_NUM":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["ngn_order_num"]) ? m_PanelRow["ngn_order_num"] : "");
						break;
					case "GENDER":
						ret = (!Convert.IsDBNull(m_PanelRow["sex"]) ? (string)m_PanelRow["sex"] : "");
						break;
					case "SSN":
						ret = (!Convert.IsDBNull(m_PanelRow["ssn"]) ? (string)m_PanelRow["ssn"] : "");
						break;
					case "ATT_PROVIDER_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["att_phys_code"]) ? m_PanelRow["att_phys_code"] : "");
						break;
					case "ORDER_PROVIDER_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["ord_phys_code"]) ? m_PanelRow["ord_phys_code"] : "");
						break;
					case "PRV_LAST_NAME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["prv_last_name"]) ? m_PanelRow["prv_last_name"] : "");
						break;
					case "PRV_FIRST_NAME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["prv_first_name"]) ? m_PanelRow["prv_first_name"] : "");
						break;
					case "PRV_MIDDLE_NAME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["prv_middle_name"]) ? m_PanelRow["prv_middle_name"] : "");
						break;
					case "PROVIDER":
						// Joins the provider's last and first names. Last "Lee" with a null first
						// name gives "Lee, ". With both null, the bare ", " is turned into an
						// empty string below.
						ret = String.Format("{0}, {1}",
							(!Convert.IsDBNull(m_PanelRow["prv_last_name"]) ? (string)m_PanelRow["prv_last_name"] : ""),
							(!Convert.IsDBNull(m_PanelRow["prv_first_name"]) ? (string)m_PanelRow["prv_first_name"] : ""));
						if (ret == ", ")
						{
							ret = "";
						}
						break;
					case "PERSON_NBR":
						ret = (!Convert.IsDBNull(m_PanelRow["person_nbr"]) ? (string)m_PanelRow["person_nbr"] : "");
						break;
					case "BIRTHDATE":
						ret = (!Convert.IsDBNull(m_PanelRow["birthday"]) ? (string)m_PanelRow["birthday"] : "");
						break;
					case "LAB_SYSTEM":
						ret = (!Convert.IsDBNull(m_PanelRow["external_system_name"]) ? (string)m_PanelRow["external_system_name"] : "");
						break;
					case "LAB_SYSTEM_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["external_system_id"]) ? m_PanelRow["external_system_id"] : "");
						break;
					case "REQACCES":
						ret = (!Convert.IsDBNull(m_PanelRow["req_accession"]) ? (string)m_PanelRow["req_accession"] : "");
						break;
					case "PROD_ACCES":
						ret = (!Convert.IsDBNull(m_PanelRow["prod_accession"]) ? (string)m_PanelRow["prod_accession"] : "");
						break;
					case "COLLDATE":
						// A set collection time is turned into text by Convert.ToString(DateTime),
						// which follows the current culture's date format. Callers that parse it
						// back must use the same culture.
						ret = (!Convert.IsDBNull(m_PanelRow["coll_date_time"]) ? Convert.ToString((DateTime)m_PanelRow["coll_date_time"]) : "");
						break;
					case "COLLDATE_ZONE":
						// Unlike other keys, a missing time zone reads as "0" rather than as empty
						// text. REQ_DATE_TIME_ZONE and SPEC_RCV_DATE_TIME_ZONE do the same.
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["coll_date_time_tz"]) ? m_PanelRow["coll_date_time_tz"] : "0");
						break;
					case "LAST_NAME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["last_name"]) ? m_PanelRow["last_name"] : "");
						break;
					case "FIRST_NAME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["first_name"]) ? m_PanelRow["first_name"] : "");
						break;
					case "MIDDLE_NAME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["middle_name"]) ? m_PanelRow["middle_name"] : "");
						break;
					case "PATIENT_NAME":
						// No trimming is done, so missing parts leave their separators. Last "Ng",
						// first "Ana" and a null middle name give "Ng, Ana ", and all three null
						// give ",  ".
						ret = String.Format("{0}, {1} {2}",
							(!Convert.IsDBNull(m_PanelRow["last_name"]) ? (string)m_PanelRow["last_name"] : ""),
							(!Convert.IsDBNull(m_PanelRow["first_name"]) ? (string)m_PanelRow["first_name"] : ""),
							(!Convert.IsDBNull(m_PanelRow["middle_name"]) ? (string)m_PanelRow["middle_name"] : ""));
						break;
					case "MOTHER_MAIDEN":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["mother_maiden"]) ? m_PanelRow["mother_maiden"] : "");
						break;
					case "HOME_PHONE":
						ret = (!Convert.IsDBNull(m_PanelRow["home_phone"]) ? (string)m_PanelRow["home_phone"] : "");
						break;
					case "REQUESTOR_ID":
						ret = (!Convert.IsDBNull(m_PanelRow["requestor_id"]) ? (string)m_PanelRow["requestor_id"] : "");
						break;
					case "PRODUCER_ID":
						ret = (!Convert.IsDBNull(m_PanelRow["producer_id"]) ? (string)m_PanelRow["producer_id"] : "");
						break;
					case "TEST_DESC":
						ret = (!Convert.IsDBNull(m_PanelRow["test_desc"]) ? (string)m_PanelRow["test_desc"] : "");
						break;
					case "DATE_TIME_REGIS":
						ret = (!Convert.IsDBNull(m_PanelRow["date_time_regist"]) ? Convert.ToString((DateTime)m_PanelRow["date_time_regist"]) : "");
						break;
					case "BATTERY_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["obs_batt_id"]) ? m_PanelRow["obs_batt_id"] : "");
						break;
					case "UNIQUE_PAT_NUM":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["unique_pat_num"]) ? m_PanelRow["unique_pat_num"] : "");
						break;
					case "PERSON_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["person_id"]) ? m_PanelRow["person_id"] : "");
						break;
					case "CODE":
						// CODE comes from the in-memory field rather than from any column, though
						// the null-row check above still applies to it.
						ret = this.m_TestCode;
						break;
					case "COMMENTS":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["comments"]) ? m_PanelRow["comments"] : "");
						break;
					case "ACTION_CODE":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["action_code"]) ? m_PanelRow["action_code"] : "");
						break;
					case "CLINICAL_INFO":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["clinical_info"]) ? m_PanelRow["clinical_info"] : "");
						break;
					case "REQ_DATE_TIME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["req_date_time"]) ? m_PanelRow["req_date_time"] : "");
						break;
					case "REQ_DATE_TIME_ZONE":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["req_date_time_tz"]) ? m_PanelRow["req_date_time_tz"] : "0");
						break;
					case "SPEC_ADDITIVES":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["spec_add_code1_txt"]) ? m_PanelRow["spec_add_code1_txt"] : "");
						break;
					case "SPEC_SRC_DESC":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["spec_src_code1_txt"]) ? m_PanelRow["spec_src_code1_txt"] : "");
						break;
					case "SPEC_SRC_CODE":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["spec_src_code1"]) ? m_PanelRow["spec_src_code1"] : "");
						break;
					case "VOL_UNITS":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["coll_volume_units"]) ? m_PanelRow["coll_volume_units"] : "");
						break;
					case "VOLUME_QTY":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["coll_volume"]) ? m_PanelRow["coll_volume"] : "");
						break;
					case "SPEC_RCV_DATE_TIME":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["spec_rcv_date_time"]) ? m_PanelRow["spec_rcv_date_time"] : "");
						break;
					case "SPEC_RCV_DATE_TIME_ZONE":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["spec_rcv_date_time_tz"]) ? m_PanelRow["spec_rcv_date_time_tz"] : "0");
						break;

					case "LOCATION_ID":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["location_id"]) ? m_PanelRow["location_id"] : "");
						break;

					case "ORDER_RESULT_STAT":
						ret = Convert.ToString(!Convert.IsDBNull(m_PanelRow["order_result_stat"]) ? m_PanelRow["order_result_stat"] : "");
						break;
					default:
						// Unknown names throw, so a misspelled key surfaces at once instead of
						// reading as empty.
						throw new Exception(String.Format("{0} is unknown property.", prop));
				}

				return ret;
			}
			set
			{
				// Most keys assign the raw value straight to the column. Only the cases below with
				// explicit handling convert text, parse dates or map empty input to DBNull.
				string s;
				string v;

				switch (prop)
				{
					case "ENTERPRISE_ID":
						m_PanelRow["enterprise_id"] =
							value;
						break;
					case "PRACTICE_ID":
						m_PanelRow["practice_id"] =
							value;
						break;
					case "GENDER":
						m_PanelRow["sex"] =
							value;
						break;
					case "SSN":
						m_PanelRow["ssn"] =
							value;
						break;
					case "PRV_LAST_NAME":
						m_PanelRow["prv_last_name"] =
							value;
						break;
					case "PRV_FIRST_NAME":
						m_PanelRow["prv_first_name"] =
							value;
						break;
					case "PERSON_NBR":
						s = Convert.ToString(value);
						// Right-aligns the text in a 12-character field, so "4521" becomes eight
						// spaces followed by "4521". Values of 12 or more characters are stored
						// unchanged, and a null value becomes twelve spaces.
						m_PanelRow["person_nbr"] = String.Format("{0,12}", s);
						break;
					case "BIRTHDATE":
						m_PanelRow["birthday"] =
							value;
						break;
					case "LAB_SYSTEM":
						m_PanelRow["external_system_name"] =
							value;
						break;
					case "LAB_SYSTEM_ID":
						m_PanelRow["external_system_id"] =
							value;
						break;
					case "REQACCES":
						m_PanelRow["req_accession"] =
							value;
						break;
					case "PROD_ACCES":
						m_PanelRow["prod_accession"] =
							value;
						break;
					case "COLLDATE":
						// Empty text clears the column to DBNull. Any other text must parse as a
						// date, or Convert.ToDateTime throws FormatException. DATE_TIME_REGIS,
						// REQ_DATE_TIME and SPEC_RCV_DATE_TIME follow the same rule.
						s = Convert.ToString(value);
						if (s.Length > 0)
							m_PanelRow["coll_date_time"] = Convert.ToDateTime(value);
						else
							m_PanelRow["coll_date_time"] = DBNull.Value;
						break;
					case "LAST_NAME":
						m_PanelRow["last_name"] =
							value;
						break;
					case "FIRST_NAME":
						m_PanelRow["first_name"] =
							value;
						break;
					case "MIDDLE_NAME":
						m_PanelRow["middle_name"] =
							value;
						break;
					case "HOME_PHONE":
						m_PanelRow["home_phone"] =
							value;
						break;
					// These keys are silently ignored on write. Assignments to them do not throw,
					// but nothing in the row changes.
					case "REQUESTOR_ID":
					case "PRODUCER_ID":
						// Value is read only.
						break;
					case "TEST_DESC":
						m_PanelRow["test_desc"] =
							value;
						break;
					case "DATE_TIME_REGIS":
						s = Convert.ToString(value);
						if (s.Length > 0)
							m_PanelRow["date_time_regist"] = Convert.ToDateTime(value);
						else
							m_PanelRow["date_time_regist"] = DBNull.Value;
						break;
					case "PERSON_ID":
						// Empty text stores DBNull instead of an empty string. ORDER_PROVIDER_ID,
						// ORDER_NUM, LOCATION_ID and ORDER_RESULT_STAT use the same rule.
						v = Convert.ToString(value);
						if (v.Length == 0)
							m_PanelRow["person_id"] = DBNull.Value;
						else
							m_PanelRow["person_id"] = v;
						break;
					case "ORDER_PROVIDER_ID":
						s = Convert.ToString(value);
						if (s.Length > 0)
							m_PanelRow["ord_phys_code"] = s;
						else
							m_PanelRow["ord_phys_code"] = DBNull.Value;
						break;
					case "ATT_PROVIDER_ID":
						m_PanelRow["att_phys_code"] =
							value;
						break;
					case "BATTERY_ID":
						m_PanelRow["obs_batt_id"] =
							value;
						break;
					case "UNIQUE_PAT_NUM":
						// Stored through Convert.ToString, so a null value becomes an empty string
						// rather than DBNull.
						m_PanelRow["unique_pat_num"] = Convert.ToString(value);
						break;
					case "OBR_NUM":
						m_PanelRow["unique_obr_num"] =
							value;
						break;
					case "ORDER_NUM":
						s = Convert.ToString(value);
						if (s.Length == 0)
							m_PanelRow["ngn_order_num"] = DBNull.Value;
						else
							m_PanelRow["ngn_order_num"] = s;
						break;
					case "CODE":
						// Only updates the in-memory code; no column of the row changes.
						m_TestCode = Convert.ToString(value);
						break;
					case "COMMENTS":
						m_PanelRow["comments"] = value;
						break;

					case "ACTION_CODE":
						m_PanelRow["action_code"] = value;
						break;
					case "CLINICAL_INFO":
						m_PanelRow["clinical_info"] = value;
						break;
					case "REQ_DATE_TIME":
						s = Convert.ToString(value);
						if (s.Length > 0)
							m_PanelRow["req_date_time"] = Convert.ToDateTime(value);
						else
							m_PanelRow["req_date_time"] = DBNull.Value;
						break;
					case "SPEC_ADDITIVES":
						m_PanelRow["spec_add_code1_txt"] = value;
						break;
					case "SPEC_SRC_DESC":
						m_PanelRow["spec_src_code1_txt"] = value;
						break;
					case "SPEC_SRC_CODE":
						m_PanelRow["spec_src_code1"] = value;
						break;
					case "VOL_UNITS":
						m_PanelRow["coll_volume_units"] = value;
						break;
					case "VOLUME_QTY":
						m_PanelRow["coll_volume"] = value;
						break;
					case "SPEC_RCV_DATE_TIME":
						s = Convert.ToString(value);
						if (s.Length > 0)
							m_PanelRow["spec_rcv_date_time"] = Convert.ToDateTime(value);
						else
							m_PanelRow["spec_rcv_date_time"] = DBNull.Value;
						break;

					case "LOCATION_ID":
						v = Convert.ToString(value);
						if (v.Length > 0)
							m_PanelRow["location_id"] = v;
						else
							m_PanelRow["location_id"] = DBNull.Value;
						break;
					case "ORDER_RESULT_STAT":
						v = Convert.ToString(value);
						if (v.Length > 0)
							m_PanelRow["order_result_stat"] = v;
						else
							m_PanelRow["order_result_stat"] = DBNull.Value;
						break;
					default:
						throw new Exception(String.Format("{0} is unknown property.", prop));
				}
			}
		}

		/// <summary>
		/// Assigns and order to this instance.
		/// </summary>
		/// <param name="order"></param>
		public void AssignOrder(Order order)
		{
			// A null order, or one whose IsValid is false, leaves the panel untouched without
			// raising an error.
			if (order != null)
			{
				if (order.IsValid)
				{
					// Every copy goes through this indexer's setter. An empty ORDER_ID stores
					// DBNull, PERSON_NBR is padded to 12 characters, and CREATE_DATE must parse as
					// a date. If it does not, the copy stops partway, with the earlier fields
					// already changed.
					this["ORDER_NUM"] = order["ORDER_ID"];
					this["REQACCES"] = order["UFO_NUM"];
					this["ENTERPRISE_ID"] = order["ENTERPRISE_ID"];
					this["PRACTICE_ID"] = order["PRACTICE_ID"];

					this["ACTION_CODE"] = order["ACTION_CODE"];
					this["CLINICAL_INFO"] = order["CLINICAL_INFO"];
					this["REQ_DATE_TIME"] = order["CREATE_DATE"];

					// Patient fields come from order.OrderPatient and provider fields from
					// order.OrderProvider. SEX maps to GENDER and DOB maps to BIRTHDATE.
					this["PERSON_ID"] = order.OrderPatient["PERSON_ID"];
					this["PERSON_NBR"] = order.OrderPatient["PERSON_NBR"];
					this["FIRST_NAME"] = order.OrderPatient["FIRST_NAME"];
					this["LAST_NAME"] = order.OrderPatient["LAST_NAME"];
					this["MIDDLE_NAME"] = order.OrderPatient["MIDDLE_NAME"];
					this["SSN"] = order.OrderPatient["SSN"];
					this["GENDER"] = order.OrderPatient["SEX"];
					this["HOME_PHONE"] = order.OrderPatient["HOME_PHONE"];
					this["BIRTHDATE"] = order.OrderPatient["DOB"];

					this["ORDER_PROVIDER_ID"] = order.OrderProvider["PROVIDER_ID"];
					this["PRV_FIRST_NAME"] = order.OrderProvider["FIRST_NAME"];
					this["PRV_LAST_NAME"] = order.OrderProvider["LAST_NAME"];

					this["LAB_SYSTEM"] = order["LAB_NAME"];
					this["LAB_SYSTEM_ID"] = order["LAB_ID"];
					this["LOCATION_ID"] = order["TEST_LOCATION"];
				}
			}
		}

		/// <summary>
		/// Imports a DataRow object to become the core of this instance.
		/// </summary>
		/// <param name="panelRow"></param>
		/// <returns></returns>
		internal static LabPanel ImportPanel(DataRow panelRow)
		{
			// A null row yields null rather than an empty panel. Otherwise the new panel keeps the
			// default read-only flag, and its comment text is loaded at once.
			LabPanel al = null;

			if (panelRow != null)
			{
				al = new LabPanel();
				al.m_PanelRow = panelRow;
				al.ReadComment();
			}

			return al;
		}

		/// <summary>
		/// Builds the comment text by joining, in comment_seq_num order, every Lab_Results_Comm row
		/// for this OBR number whose prev_seg_id is 'OBR'. The result is stored under "COMMENTS".
		/// </summary>
		internal void ReadComment()
		{
			IDataReader r;
			StringBuilder sb;
			object v;

			object guid = this["OBR_NUM"];

			if (Convert.IsDBNull(guid))
				throw new Exception("This panel is in invalid state. It cannot be uniquly identified.");

			// The OBR number is embedded as a quoted literal after SqlText doubles any single
			// quotes. The query runs inside the shared Globals transaction.
			string sql = String.Format("SELECT comment_text FROM Lab_Results_Comm WHERE unique_obr_num = '{0}' AND prev_seg_id = 'OBR' ORDER BY comment_seq_num ASC", SqlText(guid));

			DBDriver db = Globals.Instance.DBConnection;
			DBCommand cmd = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, sql);
			r = cmd.ExecuteReader();
			try
			{
				sb = new StringBuilder();

				while (r.Read())
				{
					v = r[0];

					// Null comment_text rows are skipped. Blocks are joined with no separator,
					// which matches InsertComments splitting text into blocks of at most 200
					// characters.
					if (v != DBNull.Value)
						sb.Append(v.ToString());
				}

				// With no comment rows, the key is set to an empty string, replacing any earlier
				// value.
				this["COMMENTS"] = sb.ToString();
			}
			finally
			{
				// Closing in finally releases the reader even when reading or storing the text
				// throws.
				r.Close();
			}
		}

		/// <summary>
		/// Escapes a value for use inside a quoted SQL literal.
		/// </summary>
		private static string SqlText(object value)
		{
			// Doubles each single quote, so O'Neil becomes O''Neil. Null and DBNull both convert
			// to an empty string.
			return Convert.ToString(value).Replace("'", "''");
		}
	}
}
