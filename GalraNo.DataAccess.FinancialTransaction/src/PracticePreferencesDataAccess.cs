/*
 * Reads practice preference columns, such as the service item library, the closing date and
 * several indicators, for one practice or for all of them, and fetches the database server's
 * current time. Both paths choose the client the same way: the DatabaseClient passed to the
 * constructor if there is one, otherwise one opened on InstanceMgr.ProcessInstance and disposed
 * after the call. Rows are selected from the practice_misc table using the ColumnNames property
 * and mapped by FromReader.
 */
namespace GalraNo.DataAccess.FinancialTransaction
{
    using GalraNo.Contract.FinancialTransaction;
    using GalraNo.Core;
    using GalraNo.Data;
    using GalraNo.Data.Interfaces.DataAccess.FinancialTransaction;
    using System;
    using System.Collections.Generic;
    using System.Linq;

    public class PracticePreferencesDataAccess : IPracticePreferencesDataAccess
    {
        /// <summary>
        /// Null when the parameterless constructor is used; this class never disposes an injected
        /// client.
        /// </summary>
        private DatabaseClient _dbClient;

        public PracticePreferencesDataAccess()
        {
        }

        public PracticePreferencesDataAccess(DatabaseClient dbClient)
        {
            this._dbClient = dbClient;
        }

        /// <summary>
        /// Returns null when no row matches; when several rows match, the first one read is
        /// returned.
        /// </summary>
        public PracticePreferencesData Get(string practiceId)
        {
            return this.Read("practice_ID = @practiceId", new SmartParam("@practiceId", practiceId))
                        .FirstOrDefault();
        }

        public IEnumerable<PracticePreferencesData> GetAll()
        {
            return this.Read(string.Empty);
        }

        /// <summary>
        /// The time comes from the database through ReadDateTime, not from the local clock; both
        /// branches replace the DateTime.Now starting value.
        /// </summary>
        public DateTime GetSystemDate()
        {
            DateTime dt = DateTime.Now;

            if (this._dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    dt = this.ReadDateTime(client);
                }
            }
            else
            {
                dt = this.ReadDateTime(this._dbClient);
            }

            return dt;
        }

        /// <summary>
        /// Runs select getdate() and keeps the value of the last row read. If no row comes back,
        /// the result stays DateTime.MinValue.
        /// </summary>
        private DateTime ReadDateTime(DatabaseClient client)
        {
            DateTime dt = DateTime.MinValue;
            using (SmartDataReader reader = new SmartDataReader("select getdate()", client))
            {
                while (reader.Read())
                {
                    dt = reader[0].GetDateTimeSafe();
                }
            }

            return dt;
        }

        /// <summary>
        /// Passes the empty list into ExecuteRead, which appends to it and returns the same
        /// instance.
        /// </summary>
        private IEnumerable<PracticePreferencesData> Read(string where, params SmartParam[] parms)
        {
            var ret = new List<PracticePreferencesData>();

            if (this._dbClient == null)
            {
                using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    ret = this.ExecuteRead(where, parms, ret, client);
                }
            }
            else
            {
                ret = this.ExecuteRead(where, parms, ret, this._dbClient);
            }

            return ret;
        }

        private List<PracticePreferencesData> ExecuteRead(string where, SmartParam[] parms, List<PracticePreferencesData> ret, DatabaseClient client)
        {
            // The column list goes between SELECT and FROM, and any where fragment is appended as
            // literal SQL.
            var sql = "SELECT " + this.ColumnNames + " FROM practice_misc ";

            if (!string.IsNullOrEmpty(where))
            {
                sql = sql + " WHERE " + where;
            }

            using (SmartDataReader reader = new SmartDataReader(sql, client, parms))
            {
                while (reader.Read())
                {
                    ret.Add(this.FromReader(reader));
                }
            }

            return ret;
        }

        private string ColumnNames
        {
            get
            {
                return @"practice_id, 
                        service_item_lib_id, 
                        chg_derive_pos_enc_fac_ind, 
                        auto_close_ind, 
                        current_closing_date, 
                        sim_exception_id, 
                        pat_proc_act_lck_enc_ind";
            }
        }

        private PracticePreferencesData FromReader(SmartDataReader reader)
        {
            // CurrentClosingDate is read with GetString, so it stays text and is not converted to
            // a DateTime.
            return new PracticePreferencesData
            {
                PracticeId = reader["practice_id"].GetString(),
                ServiceItemLibraryId = reader["service_item_lib_id"].GetSysGuidSafe(),
                ChargeDerivePOSEncounterFacIndicator = reader["chg_derive_pos_enc_fac_ind"].GetBooleanSafe(),
                AutoCloseIndicator = reader["auto_close_ind"].GetBooleanSafe(),
                CurrentClosingDate = reader["current_closing_date"].GetString(),
                SimExceptionId = reader["sim_exception_id"].GetSysGuidSafe(),
                PatientProcActLckEncounterIndicator = reader["pat_proc_act_lck_enc_ind"].GetBooleanSafe()
            };
        }
    }
}
