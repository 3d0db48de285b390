/*
 * Represents one row of patient_encounter, keyed by a GUID string plus the enterprise and practice
 * IDs given to the constructor. Exist loads a row either by that GUID or by patient and calendar
 * day, and on a hit overwrites every field from it. New creates a row through the
 * ng_add_patient_encounter stored procedure on Globals.Instance.Transaction, then keeps the
 * generated GUID, server time and person. Update writes only the clinical flag back. All database
 * work goes through Globals.Instance.DBConnection, so that shared connection must be ready before
 * any of these calls.
 */
namespace GalraNo.Interfaces.LabResultsEntry
{
    using GalraNo.Core;
	using System;
	using System.Collections.Generic;
	using System.Data;
	using System.Text;

    using GalraNo.Data;

	public class Encounter
	{
		/// <summary>
		/// Exist sets this to true only when clinical_ind is 'Y'; Update writes it back as 'Y' or
		/// 'N'.
		/// </summary>
		private bool m_clinicalInd;
		private DateTime m_EncDate;
		private string m_PracticeID = "";
		private string m_EnterpriseID = "";
		/// <summary>
		/// Empty until Exist, New or the PersonID setter fills it, because neither constructor
		/// takes a person.
		/// </summary>
		private string m_PersonID = "";
		/// <summary>
		/// GUID text of the encounter. IsValid, Exist and Update all key on it, and Exist and New
		/// replace it.
		/// </summary>
		private string m_EncounterID = "";

		public Encounter(string EncounterID, string EnterpriseID, string PracticeID)
		{
			m_PracticeID = PracticeID;
			m_EnterpriseID = EnterpriseID;
			m_EncounterID = EncounterID;
		}

		public Encounter(Guid EncounterID, string EnterpriseID, string PracticeID)
		{
			m_PracticeID = PracticeID;
			m_EnterpriseID = EnterpriseID;
			m_EncounterID = EncounterID.ToString();
		}

		/// <summary>
		/// Read-only string-keyed access. Only "ENCOUNTER_ID" is known, and any other key throws a
		/// plain Exception instead of returning null.
		/// </summary>
		public string this[string prop]
		{
			get
			{
				switch (prop)
				{
					case "ENCOUNTER_ID":
						return m_EncounterID;
					default:
						throw new Exception(
							string.Format("{0} is unknown property.", prop));
				}
			}
		}

		public DateTime EncounterDate
		{
			get
			{
				return m_EncDate;
			}
			set
			{
				m_EncDate = value;
			}
		}

		public string EncounterID
		{
			get
			{
				return m_EncounterID;
			}
		}

        public string PersonID
        {
            get
            {
                return m_PersonID;
            }
            set
            {
                m_PersonID = value;
            }
        }

		/// <summary>
		/// True only when the encounter ID parses as a GUID other than Guid.Empty. Null or non-GUID
		/// text makes the Guid constructor throw; the catch turns that into false.
		/// </summary>
		public bool IsValid
		{
			get
			{
				try
				{
                    Guid guid = new Guid(m_EncounterID);
					if (object.Equals(guid, System.Guid.Empty))
						return false;
					return true;
				}
				catch { }
				return false;
			}
		}

		public bool IsClinical
		{
			get
			{
				return m_clinicalInd;
			}
			set
			{
				m_clinicalInd = value;
			}
		}

		/// <summary>
		/// Returns true and loads this object when a matching row exists. Two arguments (a
		/// DateTime, then a person ID) search that patient's encounters on that calendar day in
		/// this enterprise and practice. Any other count looks up the stored encounter ID. With no
		/// arguments and an invalid ID it returns false without querying.
		/// </summary>
		public bool Exist(params object[] list)
		{
			if (list.Length == 0 && !IsValid)
				return false;

			string strSql = "";
			List<SmartParam> paramList = new List<SmartParam>();
			DBDriver db = Globals.Instance.DBConnection;

			// list[0] must be a DateTime, or the cast below throws InvalidCastException.
			if (list.Length == 2)
			{
				// Convert.ToString turns a null argument into an empty string, so a missing person
				// ID also reaches the exception below.
				string personID = System.Convert.ToString(list[1]);
				if (personID.Length == 0)
					throw new System.ApplicationException("You must provide valid patient for encounter to exist.");
				DateTime date = (DateTime)list[0];
				// The day window is built as text, with month and day padded to two digits and
				// year to four. It runs from midnight to 11:59:59 PM of the argument's calendar
				// day, and the argument's time part is dropped.
				string dtStart = string.Format("{0:d2}-{1:d2}-{2:d4} 12:00:00 AM", date.Month, date.Day, date.Year);
				string dtEnd = string.Format("{0:d2}-{1:d2}-{2:d4} 11:59:59 PM", date.Month, date.Day, date.Year);

				// Newest first, so the single row read below is the latest encounter of that day.
				strSql = "SELECT enterprise_id, practice_id, enc_id, person_id, enc_timestamp, clinical_ind FROM patient_encounter WHERE person_id= @personId AND enterprise_id= @enterpriseId AND practice_id= @practiceId AND enc_timestamp BETWEEN @dateStart AND @dateEnd ORDER BY enc_timestamp DESC";
				paramList.Add(new SmartParam("@personId", personID));
				paramList.Add(new SmartParam("@enterpriseId", m_EnterpriseID));
				paramList.Add(new SmartParam("@practiceId", m_PracticeID));
				paramList.Add(new SmartParam("@dateStart", dtStart));
				paramList.Add(new SmartParam("@dateEnd", dtEnd));
			}
			else
			{
				// One argument, or three or more, also lands here; the argument values are then
				// ignored.
				strSql = "SELECT enterprise_id, practice_id, enc_id, person_id, enc_timestamp, clinical_ind FROM patient_encounter WHERE enc_id = @encounterId ORDER BY enc_timestamp DESC";
				paramList.Add(new SmartParam("@encounterId", m_EncounterID));
			}

			using (DatabaseClient dbClient = db.DatabaseClient)
			{
                SmartDataReader dr = new SmartDataReader(strSql, dbClient, paramList.ToArray());
				// Only the first row is used. It overwrites every field, including the encounter,
				// enterprise and practice IDs, so after a date search this object refers to the
				// encounter that was found.
				if (dr.Read())
				{
					m_EnterpriseID = dr[0].GetString();
					m_PracticeID = dr[1].GetString();
					m_EncounterID = dr[2].GetGuid();
					m_PersonID = dr[3].GetGuid();
					m_EncDate = dr[4].GetDateTime();
					// Any value other than 'Y' leaves the flag as it was instead of setting it to
					// false.
					if (dr[5].GetChar() == 'Y')
						m_clinicalInd = true;
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Adds an encounter for PersonID through the stored procedure on the shared
		/// Globals.Instance.Transaction; this method neither begins nor commits that transaction.
		/// The encounter GUID is generated here, and the encounter timestamp comes from
		/// DBUtilities.GetServerTime. Fields change only after ExecuteNonQuery returns, so an
		/// exception leaves them as they were.
		/// </summary>
		public void New(string PersonID, string ProviderID, int CreatedBy)
		{
			DBCommand dbCmd;
			DBDriver db = Globals.Instance.DBConnection;
			DateTime enctime = DBUtilities.GetServerTime();
			string strEncounterId = new SmartValue(System.Guid.NewGuid()).GetGuid();
            ServerDateTime localTime = new ServerDateTime();

			// Create the command with inline parameters
			dbCmd = db.CreateCommand(CommandType.StoredProcedure, Globals.Instance.Transaction, "ng_add_patient_encounter");
			IDbDataParameter param;
			param = dbCmd.CreateParameter("po_result_code", DBCommand.DbDataTypes.SMALLINT);
			param.Direction = ParameterDirection.Output;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("po_result_message", DBCommand.DbDataTypes.VARCHAR, 255);
			param.Direction = ParameterDirection.Output;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_enterprise_id", DBCommand.DbDataTypes.VARCHAR);
			param.Value = m_EnterpriseID;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_practice_id", DBCommand.DbDataTypes.VARCHAR);
			param.Value = m_PracticeID;
			dbCmd.Parameters.Add(param);

			param = dbCmd.CreateParameter("pi_person_id", DBCommand.DbDataTypes.VARCHAR);
			param.Value = PersonID;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_enc_timestamp", DBCommand.DbDataTypes.DATETIME);
			param.Value = enctime;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_enc_timestamp_tz", DBCommand.DbDataTypes.INT);
			param.Value = localTime.ReferenceId;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_created_by", DBCommand.DbDataTypes.SMALLINT);
			param.Value = CreatedBy;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_create_timestamp_tz", DBCommand.DbDataTypes.INT);
			param.Value = localTime.ReferenceId;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_add_pat_enc_only_ind", DBCommand.DbDataTypes.VARCHAR);
			param.Value = "Y";
			dbCmd.Parameters.Add(param);
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_copy_encounter_payers_ind", DBCommand.DbDataTypes.VARCHAR));
			param = dbCmd.CreateParameter("pi_site_id", DBCommand.DbDataTypes.VARCHAR);
			// The site ID comes from a separate scalar query, run on the same transaction before
			// the procedure call.
			param.Value = db.CreateCommand(CommandType.Text, Globals.Instance.Transaction, "SELECT site_id from local_site_info").ExecuteScalar();
			dbCmd.Parameters.Add(param);

			// Sent as InputOutput with the pre-generated GUID. After the call this method keeps
			// its own strEncounterId and does not read the parameter back.
			param = dbCmd.CreateParameter("pio_enc_id", DBCommand.DbDataTypes.VARCHAR, 36);
			param.Direction = ParameterDirection.InputOutput;
			param.Value = strEncounterId;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pio_enc_nbr", DBCommand.DbDataTypes.SMALLINT);
			param.Direction = ParameterDirection.InputOutput;
			dbCmd.Parameters.Add(param);

			param = dbCmd.CreateParameter("pi_clinical_ind", DBCommand.DbDataTypes.VARCHAR);
			param.Value = "Y";
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_billable_ind", DBCommand.DbDataTypes.VARCHAR);
			// Any preference value other than exactly "Y" is sent as "N".
			param.Value = PracticeDefaults.Preference("def_billable_ind") == "Y" ? "Y" : "N";
			dbCmd.Parameters.Add(param);

			param = dbCmd.CreateParameter("pi_optical_ind", DBCommand.DbDataTypes.VARCHAR);
			param.Value = PracticeDefaults.Preference("def_optical_ind") == "Y" ? "Y" : "N";
			dbCmd.Parameters.Add(param);


			// With no provider the parameter is still added, just without a value.
			if (ProviderID.Length > 0)
			{
				param = dbCmd.CreateParameter("pi_rendering_provider_id", DBCommand.DbDataTypes.VARCHAR);
				param.Value = ProviderID;
				dbCmd.Parameters.Add(param);
			}
			else
			{
				dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_rendering_provider_id", DBCommand.DbDataTypes.VARCHAR));
			}
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_location_id", DBCommand.DbDataTypes.VARCHAR));
            param = dbCmd.CreateParameter("pi_case_id", DBCommand.DbDataTypes.VARCHAR);
            param.Value = new SmartValue(System.Guid.NewGuid()).GetGuid();
            dbCmd.Parameters.Add(param);

            dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_locked_by", DBCommand.DbDataTypes.SMALLINT));
			param = dbCmd.CreateParameter("pi_lock_ind", DBCommand.DbDataTypes.VARCHAR);
			param.Value = "N";
			dbCmd.Parameters.Add(param);
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_parent_enc_id", DBCommand.DbDataTypes.VARCHAR));

            dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_billable_timestamp", DBCommand.DbDataTypes.DATETIME));
			param = dbCmd.CreateParameter("pi_billable_timestamp_tz", DBCommand.DbDataTypes.INT);
			param.Value = localTime.ReferenceId;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_enc_status", DBCommand.DbDataTypes.VARCHAR);
			param.Value = "U";
			dbCmd.Parameters.Add(param);
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_complaint", DBCommand.DbDataTypes.VARCHAR));
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_remarks", DBCommand.DbDataTypes.VARCHAR));

			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_user_defined1", DBCommand.DbDataTypes.VARCHAR));
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_user_defined2", DBCommand.DbDataTypes.VARCHAR));
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_user_defined3", DBCommand.DbDataTypes.VARCHAR));
			dbCmd.Parameters.Add(dbCmd.CreateParameter("pi_user_defined4", DBCommand.DbDataTypes.VARCHAR));
			param = dbCmd.CreateParameter("pi_guar_id", DBCommand.DbDataTypes.VARCHAR);
			param.Value = System.DBNull.Value;
			dbCmd.Parameters.Add(param);
			param = dbCmd.CreateParameter("pi_guar_type", DBCommand.DbDataTypes.VARCHAR);
			param.Value = System.DBNull.Value;
			dbCmd.Parameters.Add(param);
			dbCmd.ExecuteNonQuery();

			// Caches what was sent: the server time, the generated ID, and the person ID passed
			// through SmartValue.GetGuid.
			m_EncDate = enctime;
			m_EncounterID = strEncounterId;
			m_PersonID = new SmartValue(PersonID).GetGuid();
		}

		/// <summary>
		/// Writes m_clinicalInd to clinical_ind as 'Y' or 'N' for this encounter's row. A null or
		/// empty ID throws ApplicationException, but a non-empty ID is not checked with IsValid.
		/// The write uses a DatabaseClient from the shared connection, not
		/// Globals.Instance.Transaction.
		/// </summary>
		public void Update()
		{
			if (string.IsNullOrEmpty(m_EncounterID))
				throw new ApplicationException("This is not a vlid encounter.");
			string strSql = "UPDATE patient_encounter SET clinical_ind = @clinicalInd WHERE enc_id = @encounterId";
			List<SmartParam> paramList = new List<SmartParam>();
			if (m_clinicalInd)
				paramList.Add(new SmartParam("@clinicalInd", "Y"));
			else
				paramList.Add(new SmartParam("@clinicalInd", "N"));
			paramList.Add(new SmartParam("@encounterId", m_EncounterID));
			
			DBDriver db = Globals.Instance.DBConnection;
			using (DatabaseClient dbClient = db.DatabaseClient)
			{
				dbClient.ExecuteNonQuery(strSql, paramList.ToArray());
			}
		}

	}//End class
}
