/*
 * Holds one lab order from lab_nor together with its encounter, patient and provider, plus a small
 * location holder. Select and SelectPersonOrder pick a query keyed by the 36-character order GUID
 * or by the UFO number, and ReadOrder fills every field from the first row. New draws a UFO number
 * from a database counter and runs Select on a scratch Order to refuse a number already in use. It
 * then inserts into lab_nor and lab_order_tests in one Globals transaction, committing only when
 * both inserts affect rows. Callers read and write fields through string-keyed indexers.
 */
namespace GalraNo.Interfaces.LabResultsEntry
{
    using GalraNo.Core;
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Text;

    using GalraNo.Data;


	public class Order
	{
		private DateTime m_EncDate;
		private DateTime m_CreateDate;
		private GalraNo.Interfaces.LabResultsEntry.Person m_Person;
		private GalraNo.Interfaces.LabResultsEntry.Provider m_Provider;
        private GalraNo.Interfaces.LabResultsEntry.Encounter m_Encounter;
		private int m_LabID;
		/// <summary>
		/// Stays -1 until ReadOrder or New sets it; the CREATED_BY key returns it as text.
		/// </summary>
		private int m_CreatedBy = -1;

		/// <summary>
		/// The fallback lookup key when the order ID is not 36 characters long; New also checks it
		/// for duplicates.
		/// </summary>
		private string m_UfoNum = "";
		private string m_TestDesc = "";
		private string m_TestStatus = "";
		private string m_PracticeID = "";
		private string m_EnterpriseID = "";
		private string m_actionCode = "";
		private string m_clinicalInfo = "";
		/// <summary>
		/// GUID text from order_num. Select treats it as present only when it is exactly 36
		/// characters long.
		/// </summary>
		private string m_OrderID = "";
		private string m_TestLocation = "";
		private string m_LabName = "";

		/// <summary>
		/// Counter type passed to ng_get_system_counter_nbr when a new UFO number is drawn.
		/// </summary>
		private const string LAB_ORDER_COUNTER = "lab order";

		public Order(string OrderID, string EnterpriseID, string PracticeID)
		{
			try
			{
				m_OrderID = OrderID;
				m_PracticeID = PracticeID;
				m_EnterpriseID = EnterpriseID;
			}
			catch (Exception)
			{ }
		}

		public Order(Guid OrderID, string EnterpriseID, string PracticeID)
		{
			m_OrderID = OrderID.ToString();
			m_PracticeID = PracticeID;
			m_EnterpriseID = EnterpriseID;
		}

		/// <summary>
		/// True only when the order ID parses as a GUID other than Guid.Empty; text that does not
		/// parse is caught and gives false. New checks this after Select to tell whether a UFO
		/// number is already taken.
		/// </summary>
		public bool IsValid
		{
			get
			{
				try
				{
                    Guid guid = new Guid(m_OrderID);
					if (string.Equals(guid,Guid.Empty))
						return false;

					return true;
				}
				catch{ }
				return false;
			}
		}


		/// <summary>
		/// The getter formats dates with Globals.GUI_DATE_FORMAT, returns numbers as text, and
		/// throws on an unknown key. The setter has no ORDER_ID case and silently ignores unknown
		/// keys, so a misspelt key just drops the value.
		/// </summary>
		public string this[string prop]
		{
			get
			{
				switch (prop)
				{
					case "ORDER_ID":
						return m_OrderID;
					case "UFO_NUM":
						return m_UfoNum;
					case "TEST_DESC":
						return m_TestDesc;
					case "TEST_LOCATION":
						return m_TestLocation;
					case "PRACTICE_ID":
						return m_PracticeID;
					case "ENTERPRISE_ID":
						return m_EnterpriseID;
					case "ENC_DATE":
						return m_EncDate.ToString(Globals.GUI_DATE_FORMAT);
					case "CREATE_DATE":
						return m_CreateDate.ToString(Globals.GUI_DATE_FORMAT);
					case "CREATED_BY":
						return System.Convert.ToString(m_CreatedBy);
					case "LAB_ID":
						return System.Convert.ToString(m_LabID);
					case "LAB_NAME":
						return m_LabName;
					case "ACTION_CODE":
						return m_actionCode;
					case "CLINICAL_INFO":
						return m_clinicalInfo;
					default:
						throw new Exception(
							string.Format("{0} is unknown property.", prop));
				}
			}
			set
			{
				switch (prop)
				{
					case "UFO_NUM":
						m_UfoNum = System.Convert.ToString(value);
						break;
					case "TEST_DESC":
						m_TestDesc = System.Convert.ToString(value);
						break;
					case "TEST_LOCATION":
						m_TestLocation = value;
						break;
					case "PRACTICE_ID":
						m_PracticeID = System.Convert.ToString(value);
						break;
					case "ENTERPRISE_ID":
						m_EnterpriseID = System.Convert.ToString(value);
						break;
					case "ENC_DATE":
						// DateTime.Parse uses the current culture and throws FormatException on
						// text it cannot read.
						m_EncDate = DateTime.Parse(value);
						break;
					case "CREATE_DATE":
						m_CreateDate = DateTime.Parse(value);
						break;
					case "CREATED_BY":
						// Convert.ToInt32 throws FormatException on non-numeric text and turns a
						// null string into 0.
						m_CreatedBy = System.Convert.ToInt32(value);
						break;
					case "LAB_ID":
						m_LabID = System.Convert.ToInt32(value);
						break;
					case "LAB_NAME":
						m_LabName = System.Convert.ToString(value);
						break;
					case "ACTION_CODE":
						m_actionCode = System.Convert.ToString(value);
						break;
					case "CLINICAL_INFO":
						m_clinicalInfo = System.Convert.ToString(value);
						break;
					default:
						break;
				}
			}
		}

		public Person OrderPatient
		{
			get
			{
				return m_Person;
			}
			set
			{
				m_Person = value;
			}
		}

		public Provider OrderProvider
		{
			get
			{
				return m_Provider;
			}
			set
			{
				m_Provider = value;
			}
		}

		public Encounter OrderEncounter
		{
			get
			{
				return m_Encounter;
			}
			set
			{
				m_Encounter = value;
			}
		}

		/// <summary>
		/// Queries by order GUID when m_OrderID is exactly 36 characters, otherwise by UFO number;
		/// with neither it throws ApplicationException. For example, an empty order ID with UFO
		/// "X1" queries ufo_num = 'X1'. No enterprise, practice or delete filter is applied.
		/// </summary>
		public void Select()
		{
			bool UseUfoNum = !(m_OrderID.Length == 36);
			if (UseUfoNum && m_UfoNum.Length == 0)

				throw new ApplicationException("Either OrderID or UFO number must be provided.");

			string strSql = "";
			List<SmartParam> paramList = new List<SmartParam>();
			if (!UseUfoNum)
			{
				strSql = "SELECT enterprise_id, practice_id, enc_id, person_id, ordering_provider, test_status, ufo_num, lab_id, enc_timestamp, create_timestamp, created_by, test_location, order_num FROM lab_nor WHERE order_num = @orderId";
				paramList.Add(new SmartParam("@orderId", m_OrderID));
			}
			else
			{
				strSql = "SELECT enterprise_id, practice_id, enc_id, person_id, ordering_provider, test_status, ufo_num, lab_id, enc_timestamp, create_timestamp, created_by, test_location, order_num FROM lab_nor WHERE ufo_num = @ufoNum";
				paramList.Add(new SmartParam("@ufoNum", m_UfoNum));
			}
			ReadOrder(strSql, paramList);
		}

		/// <summary>
		/// Uses the same key choice as Select. It also limits rows to the logged-on user's
		/// enterprise and practice, to orders whose person_id exists in person, and to rows whose
		/// delete_ind is not 'Y'. Under SQL comparison rules, a NULL delete_ind is excluded as
		/// well.
		/// </summary>
		public void SelectPersonOrder()
		{
			bool UseUfoNum = !(m_OrderID.Length == 36);
			if (UseUfoNum && m_UfoNum.Length == 0)
				throw new ApplicationException("Either OrderID or UFO number must be provided.");

			string strSql = "";
			List<SmartParam> paramList = new List<SmartParam>();
			if (!UseUfoNum)
			{
				strSql = "SELECT l.enterprise_id, l.practice_id, l.enc_id, l.person_id, l.ordering_provider, l.test_status, l.ufo_num, l.lab_id, l.enc_timestamp, l.create_timestamp, l.created_by, l.test_location, l.order_num FROM lab_nor l, person p WHERE order_num = @orderNum AND l.enterprise_id = @enterpriseId AND l.practice_id = @practiceId AND l.person_id = p.person_id AND l.delete_ind <> 'Y'";
				paramList.Add(new SmartParam("@orderNum", m_OrderID));
				paramList.Add(new SmartParam("@enterpriseId", Globals.Instance.LogonUser.EnterpriseID));
				paramList.Add(new SmartParam("@practiceId", Globals.Instance.LogonUser.PracticeID));
			}
			else
			{
				strSql = "SELECT l.enterprise_id, l.practice_id, l.enc_id, l.person_id, l.ordering_provider, l.test_status, l.ufo_num, l.lab_id, l.enc_timestamp, l.create_timestamp, l.created_by, l.test_location, l.order_num FROM lab_nor l, person p WHERE ufo_num = @ufoNum AND l.enterprise_id = @enterpriseId AND l.practice_id = @practiceId AND l.person_id = p.person_id AND l.delete_ind <> 'Y'";
				paramList.Add(new SmartParam("@ufoNum", m_UfoNum));
				paramList.Add(new SmartParam("@enterpriseId", Globals.Instance.LogonUser.EnterpriseID));
				paramList.Add(new SmartParam("@practiceId", Globals.Instance.LogonUser.PracticeID));
			}

			ReadOrder(strSql, paramList);
		}
		/// <summary>
		/// Draws a UFO number and rejects it if an order already carries it. It then inserts the
		/// lab_nor row and one lab_order_tests row in a single transaction. Fields are set only
		/// when both inserts report affected rows. LabID and UserID must be numeric text: their
		/// Convert.ToInt32 calls run inside the try, so bad input rolls the transaction back and
		/// rethrows.
		/// </summary>
		public void New(Encounter enc, string providerID, string LabID, 
			string TestDesc, string UserID, string TestCodeID, string TestCode, string CodingSystem, string locationID)
		{
			// Cleared first, so IsValid on this object stays false until both inserts succeed.
			m_OrderID = "";
			// When the counter procedure reports a non-zero result this is empty. The scratch
			// order then has neither key, and its Select throws ApplicationException.
			string strUfo = GetUfoNum();
			// The empty ID makes Select search by the UFO number alone.
			Order aOrder = new Order("", this["ENTERPRISE_ID"], this["PRACTICE_ID"]);
			aOrder["UFO_NUM"] = strUfo;
			aOrder.Select();
			// A valid GUID after Select means some lab_nor row already has this UFO number.
			if (aOrder.IsValid)
			{
				throw new System.ApplicationException(string.Format("An order with UFO number {0} already exist. Please contact customer support to resolve this issue.", strUfo));
			}

			string strStatus = "Generated by LabAssign";
			DBDriver db = Globals.Instance.DBConnection;
			DateTime timestamp = DBUtilities.GetServerTime();
			// Timestamps go to the database as text in Globals.DB_DATE_FORMAT, not as DateTime
			// parameters.
			string strTimestamp = timestamp.ToString(Globals.DB_DATE_FORMAT);
			string OrderID = new SmartValue(System.Guid.NewGuid()).GetGuid();
            ServerDateTime localTime = new ServerDateTime();
			// Placeholders {0} to {18} line up in order with the name array passed to
			// CreateCommand, and each parameter below uses one of those names. delete_ind,
			// order_control, order_priority and spec_action_code are fixed literals. Adding a
			// column means changing the column list, the placeholders and the name array together.
			string strSql = "INSERT INTO lab_nor " +
				"(enterprise_id, practice_id, enc_id, person_id, ordering_provider, " +
				"test_desc, test_status, delete_ind, order_control, order_priority, " +
				"spec_action_code, enc_timestamp, order_num, ufo_num, lab_id, " +
				"created_by, create_timestamp, modified_by, modify_timestamp, test_location, " +
				"enc_timestamp_tz, create_timestamp_tz, modify_timestamp_tz) " +
				"VALUES ({0}, {1}, {2}, {3}, {4}, " +
				"{5}, {6}, 'N', 'NW', 'R', " +
				"'R', {7}, {8}, {9}, {10}, " +
				"{11}, {12}, {13}, {14}, {15}, " +
				"{16}, {17}, {18})";
			DBCommand dbCmd = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, strSql, new string[] { "enterprise_id", "practice_id", "enc_id", "person_id", "provider", "test_desc", "test_status", "enc_timestamp", "order_num", "ufo_num", "lab_id", "created_by", "create_timestamp", "modified_by", "modify_timestamp", "location", "enc_timestamp_tz", "create_timestamp_tz", "modify_timestamp_tz" });
			AddParam(dbCmd, "enterprise_id", DBCommand.DbDataTypes.VARCHAR, m_EnterpriseID);
			AddParam(dbCmd, "practice_id", DBCommand.DbDataTypes.VARCHAR, m_PracticeID);
			AddParam(dbCmd, "enc_id", DBCommand.DbDataTypes.VARCHAR, enc.EncounterID);
			AddParam(dbCmd, "person_id", DBCommand.DbDataTypes.VARCHAR, enc.PersonID);
			// An empty provider or location ID is stored as NULL rather than as an empty string.
			IDbDataParameter param = dbCmd.CreateParameter("provider", DBCommand.DbDataTypes.VARCHAR);
			if(providerID.Length>0)
				param.Value = providerID;
			else
				param.Value = DBNull.Value;
			dbCmd.Parameters.Add(param);

			param = dbCmd.CreateParameter("test_desc", DBCommand.DbDataTypes.VARCHAR);
			param.Value = TestDesc;
			dbCmd.Parameters.Add(param);
			AddParam(dbCmd, "test_status", DBCommand.DbDataTypes.VARCHAR, strStatus);
			AddParam(dbCmd, "enc_timestamp", DBCommand.DbDataTypes.VARCHAR, enc.EncounterDate.ToString(Globals.DB_DATE_FORMAT));
			AddParam(dbCmd, "order_num", DBCommand.DbDataTypes.VARCHAR, OrderID);
			AddParam(dbCmd, "ufo_num", DBCommand.DbDataTypes.VARCHAR, strUfo);
			AddParam(dbCmd, "lab_id", DBCommand.DbDataTypes.VARCHAR, LabID);
			AddParam(dbCmd, "created_by", DBCommand.DbDataTypes.SMALLINT, UserID);
			AddParam(dbCmd, "create_timestamp", DBCommand.DbDataTypes.VARCHAR, strTimestamp);
			AddParam(dbCmd, "modified_by", DBCommand.DbDataTypes.SMALLINT, UserID);
			AddParam(dbCmd, "modify_timestamp", DBCommand.DbDataTypes.VARCHAR, strTimestamp);
			param = dbCmd.CreateParameter("location", DBCommand.DbDataTypes.VARCHAR);
			if(locationID.Length>0)
				param.Value = locationID;
			else
				param.Value = DBNull.Value;
			dbCmd.Parameters.Add(param);
			AddParam(dbCmd, "enc_timestamp_tz", DBCommand.DbDataTypes.INT, localTime.ReferenceId);
			AddParam(dbCmd, "create_timestamp_tz", DBCommand.DbDataTypes.INT, localTime.ReferenceId);
			AddParam(dbCmd, "modify_timestamp_tz", DBCommand.DbDataTypes.INT, localTime.ReferenceId);

			try
			{
				int result = 0;
				// The command was built with whatever Globals.Instance.Transaction held before
				// this point, so it is re-pointed at the transaction that begins here.
				Globals.Instance.BeginTransaction();
				dbCmd.Transaction = Globals.Instance.Transaction;
				// result is reused. If the first insert affects no rows it stays 0; otherwise it
				// ends up holding the second insert's row count.
				if ((result = dbCmd.ExecuteNonQuery()) > 0)
				{
					strSql = "INSERT INTO lab_order_tests" +
					"(order_test_id, order_num, test_code_id, test_code_text, test_code_system, " + 
					"created_by, create_timestamp, modified_by, modify_timestamp, " +
					"create_timestamp_tz, modify_timestamp_tz) " +
					"VALUES ({0}, {1}, {2}, {3}, {4}, " +
					"{5}, {6}, {7}, {8}, " +
					"{9}, {10})";

					// Created after BeginTransaction, so this command already carries the current
					// transaction.
					dbCmd = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, strSql, new string[] { "order_test_id", "order_num", "test_code_id", "test_code_text", "test_code_system", "created_by", "create_timestamp", "modified_by", "modify_timestamp", "create_timestamp_tz", "modify_timestamp_tz" });
					AddParam(dbCmd, "order_test_id", DBCommand.DbDataTypes.VARCHAR, new SmartValue(System.Guid.NewGuid()).GetGuid());
					AddParam(dbCmd, "order_num", DBCommand.DbDataTypes.VARCHAR, OrderID);
					AddParam(dbCmd, "test_code_id", DBCommand.DbDataTypes.VARCHAR, TestCodeID);
					param = dbCmd.CreateParameter("test_code_text",DBCommand.DbDataTypes.VARCHAR);
					param.Value = TestCode;
					dbCmd.Parameters.Add(param);
					AddParam(dbCmd, "test_code_system", DBCommand.DbDataTypes.VARCHAR, CodingSystem);
					AddParam(dbCmd, "created_by", DBCommand.DbDataTypes.SMALLINT, UserID);
					AddParam(dbCmd, "create_timestamp", DBCommand.DbDataTypes.VARCHAR, strTimestamp);
					AddParam(dbCmd, "modified_by", DBCommand.DbDataTypes.SMALLINT, UserID);
					AddParam(dbCmd, "modify_timestamp", DBCommand.DbDataTypes.VARCHAR, strTimestamp);
					AddParam(dbCmd, "create_timestamp_tz", DBCommand.DbDataTypes.INT, localTime.ReferenceId);
					AddParam(dbCmd, "modify_timestamp_tz", DBCommand.DbDataTypes.INT, localTime.ReferenceId);
					
					if ((result = dbCmd.ExecuteNonQuery()) > 0)
					{
						m_UfoNum = strUfo;
						m_CreateDate = timestamp;
						m_OrderID = OrderID;
						m_Encounter = enc;
						m_LabID = System.Convert.ToInt32(LabID);
						// Person and Provider are built from the encounter's person ID and the
						// given provider ID, which may be empty.
						m_Person = new Person(enc.PersonID);
						m_Provider = new Provider(providerID);

						m_EncDate = enc.EncounterDate;
						m_TestDesc = TestDesc;
						m_TestStatus = strStatus;
						m_CreatedBy = System.Convert.ToInt32(UserID);
						m_TestLocation = locationID;
					}
				}
				// Commits only when both inserts affected rows; otherwise everything, including
				// the lab_nor row, is rolled back.
				if (result > 0)
					Globals.Instance.Commit();
				else
					Globals.Instance.Rollback();
			}
			catch (Exception exc)
			{
				Globals.Instance.Rollback(); //Roll back changes if an error occurred!
				// Rethrown after the rollback so the caller still sees the failure.
				throw exc;
			}
		}

		/// <summary>
		/// Creates a typed parameter, assigns its value, and appends it to the command's parameter
		/// list in call order.
		/// </summary>
		private static void AddParam(DBCommand dbCmd, string name, DBCommand.DbDataTypes type, object value)
		{
			IDbDataParameter param = dbCmd.CreateParameter(name, type);
			param.Value = value;
			dbCmd.Parameters.Add(param);
		}

		/// <summary>
		/// Builds a UFO number from the trimmed db_id in sys_info followed by the next "lab order"
		/// counter value. For example, db_id "AB " and counter 42 give "AB42". Returns an empty
		/// string when the procedure's result code is non-zero. Both queries run on
		/// Globals.Instance.Transaction as it stands at call time.
		/// </summary>
		private string GetUfoNum()
		{
			DBDriver db = Globals.Instance.DBConnection;
			DBCommand dbCmd = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "SELECT db_id FROM sys_info");
			string strLabAssignCode = System.Convert.ToString(dbCmd.ExecuteScalar());

			dbCmd = db.CreateCommand(CommandType.StoredProcedure, 
				Globals.Instance.Transaction, "ng_get_system_counter_nbr");	
			IDbDataParameter resultParam = dbCmd.CreateParameter("po_result_code", DBCommand.DbDataTypes.SMALLINT);
			resultParam.Direction = ParameterDirection.Output;
			dbCmd.Parameters.Add(resultParam);
			IDbDataParameter param = dbCmd.CreateParameter("po_result_message", DBCommand.DbDataTypes.VARCHAR, 255);
			param.Direction = ParameterDirection.Output;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_counter_type", DBCommand.DbDataTypes.VARCHAR, 40);
			param.Value = LAB_ORDER_COUNTER;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("po_counter_nbr", DBCommand.DbDataTypes.SMALLINT);
			param.Direction = ParameterDirection.Output;
			dbCmd.Parameters.Add(param);
			dbCmd.ExecuteNonQuery();

			// The counter value is appended only when the output result code reads as 0.
			if (new SmartValue(resultParam.Value).GetInt32() != 0)
				return "";
			return string.Format("{0}{1}", strLabAssignCode.Trim(), param.Value);
		}

		/// <summary>
		/// Copies the first row of the query into this object. Null GUID columns become empty
		/// strings, a null lab_id becomes -1, and a null enc_timestamp leaves m_EncDate unchanged.
		/// New Encounter, Person and Provider objects are built from the row's IDs, and the
		/// encounter uses the row's enterprise and practice.
		/// </summary>
		private void ReadOrder(string strSql, List<SmartParam> paramList)
		{
			DBDriver db = Globals.Instance.DBConnection;
			using (DatabaseClient dbClient = db.DatabaseClient)
			{
				SmartDataReader dr = new SmartDataReader(strSql, dbClient, paramList.ToArray());
				dr.Read();

				m_EnterpriseID = dr[0].GetString();
				m_PracticeID = dr[1].GetString();
				string strID;
				strID = dr[2].IsNull?"":dr[2].GetGuid();
				m_Encounter = new GalraNo.Interfaces.LabResultsEntry.Encounter(strID, m_EnterpriseID, m_PracticeID);
				strID = dr[3].IsNull ? "" : dr[3].GetGuid();
				m_Person = new GalraNo.Interfaces.LabResultsEntry.Person(strID);
				strID = dr[4].IsNull ? "" : dr[4].GetGuid();
				m_Provider = new GalraNo.Interfaces.LabResultsEntry.Provider(strID);
				m_TestStatus = dr[5].IsNull?"":dr[5].GetString();
				m_UfoNum = dr[6].IsNull ? "" : dr[6].GetString();
				m_LabID = dr[7].IsNull ? -1 : dr[7].GetInt32();
				if (!dr[8].IsNull)
					m_EncDate = dr[8].GetDateTime();
				m_CreateDate = dr[9].GetDateTime();
				m_CreatedBy = dr[10].GetInt32();
				m_TestLocation = dr[11].IsNull ? "" : dr[11].GetGuid();
				// The order ID is set from order_num, so after a read IsValid depends on this
				// column.
				m_OrderID = dr[12].GetGuid();
			}
		}
	}//End class


    /// <summary>
    /// Holds a location ID and a name, and the name can be set only through the indexer. Unlike
    /// Order, both the getter and the setter throw on an unknown key.
    /// </summary>
    public class Location
    {
        #region Private Variables
        private string m_LocationID = "";
        private string m_LocationName = "";
        #endregion
        #region Constructors
        /// <summary>
        /// Class Constructor
        /// </summary>
        public Location(string LocationID)
        {
            m_LocationID = LocationID;
        }

        /// <summary>
        /// Class Constructor
        /// </summary>
        public Location(Guid LocationID)
        {
            // Stores the GUID in its 36-character hyphenated text form.
            m_LocationID = LocationID.ToString();
        }
        #endregion

        #region Public Properties
        public string this[string prop]
        {
            get
            {
                switch (prop)
                {
                    case "LOCATION_ID":
                        return m_LocationID;
                    case "LOCATION_NAME":
                        return m_LocationName;
                    default:
                        throw new Exception(
                            string.Format("{0} is unknown property.", prop));
                }
            }
            set
            {
                switch (prop)
                {
                    case "LOCATION_ID":
                        m_LocationID = value;
                        break;
                    case "LOCATION_NAME":
                        m_LocationName = value;
                        break;
                    default:
                        throw new Exception(string.Format("{0} is unknown property.", prop));
                }
            }
        }
        #endregion
    }//End class
}
