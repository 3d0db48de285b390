/*
 * Loads lists of evaluation request rows from ngweb_evaluation_req, with one constructor for each
 * filter. Each loading constructor builds its parameters and creates a command from the
 * connection. It passes the command to LoadFromDatabase inside a using block, so the command is
 * disposed once the rows are read. Three of the loading constructors then call InitUI on every
 * loaded row with the same connection. Every query skips rows whose delete_ind is not 'N', and the
 * parameterless and copy constructors load nothing.
 */
using System;
using System.Collections.Generic;

using GalraNo.Data;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Appointments;

namespace GalraNo.NextMD.JALNOTIA.Appointments
{
    [Serializable()]
    public class NgwebEvaluationRequestCollection : NGWebArrayList<NgwebEvaluationRequest>
    {
        /// <summary>
        /// Selects the non-deleted rows with one evaluation_id. Unlike the two completed-request
        /// queries, it does not read timezone.
        /// </summary>
        const string SQL_BY_ID = @"SELECT evaluation_id
                evaluation_id, provider_id, practice_id, nx_practice_id, hro_name, travel_type, travel_date, 
                work_phone_secure, work_phone_nonsecure, title, grade, assigned_organization, evaluation_type, 
                special_program, priority, status, comments, ain, station, request_source, 
                date_received, date_processed, xml_data, location_id
                FROM ngweb_evaluation_req 
                WHERE evaluation_id = @evaluation_id
                AND delete_ind = 'N'";
        /// <summary>
        /// Returns the rows for one practice and one status, newest date_received first.
        /// </summary>
        const string SQL_BY_PRACT_AND_STATUS = @"SELECT evaluation_id
                evaluation_id, provider_id, practice_id, nx_practice_id, hro_name, travel_type, travel_date, 
                work_phone_secure, work_phone_nonsecure, title, grade, assigned_organization, evaluation_type, 
                special_program, priority, status, comments, ain, station, request_source, 
                date_received, date_processed, xml_data, location_id
                FROM ngweb_evaluation_req 
                WHERE practice_id = @practice_id and status = @status_ind 
                AND delete_ind = 'N' order by date_received desc";

        /// <summary>
        /// The OR binds looser than AND, so rows marked 'R' in stub_processed are returned whatever
        /// their date_processed, but only when delete_ind is 'N'.
        /// </summary>
        const string SQL_ALL_TODAY_COMPLETED_REQUEST = @"SELECT
                evaluation_id, provider_id, practice_id, nx_practice_id, hro_name, travel_type, travel_date, 
                work_phone_secure, work_phone_nonsecure, title, grade, assigned_organization, evaluation_type, 
                special_program, priority, status, comments, ain, station, request_source, 
                date_received, date_processed, xml_data, location_id, timezone
                FROM ngweb_evaluation_req 
                WHERE delete_ind = 'N' and
                ((to_date(to_char(date_processed, 'MM/DD/YYYY'), 'MM/DD/YYYY') <= to_date(TO_CHAR(SYSDATE, 'MM/DD/YYYY'), 'MM/DD/YYYY')
                and (upper(stub_processed) = 'N' or stub_processed is null)) or upper(stub_processed) = 'R') order by date_processed";
        /// <summary>
        /// In this SQL Server form, datediff(day, date_processed, getdate()) counts day boundaries
        /// from date_processed to now, so &lt;= 0 holds only when date_processed is today or a
        /// later day. A row processed yesterday gives 1 and is left out unless stub_processed is
        /// 'R'. A null date_processed makes the comparison fail. The inner AND group has no
        /// parentheses, but AND still binds before OR, so the grouping is the same as in the Oracle
        /// text.
        /// </summary>
        const string MSSQL_ALL_TODAY_COMPLETED_REQUEST = @"SELECT
                evaluation_id, provider_id, practice_id, nx_practice_id, hro_name, travel_type, travel_date, 
                work_phone_secure, work_phone_nonsecure, title, grade, assigned_organization, evaluation_type, 
                special_program, priority, status, comments, ain, station, request_source, 
                date_received, date_processed, xml_data, location_id, timezone
                FROM ngweb_evaluation_req 
                WHERE delete_ind = 'N' and
                (datediff(day,date_processed,getdate())<=0
                and (upper(stub_processed) = 'N' or stub_processed is null) or upper(stub_processed) = 'R') order by date_processed";

        const string SQL_SELECT_BY_NX_PRACTICE_AND_USER_1 = @"select evaluation_id
            evaluation_id, provider_id, ngweb_evaluation_req.practice_id, ngweb_evaluation_req.nx_practice_id, hro_name, travel_type, travel_date, 
            work_phone_secure, work_phone_nonsecure, title, grade, assigned_organization, evaluation_type, 
            special_program, priority, status, comments, ain, station, request_source, 
            date_received, date_processed, xml_data, location_id
            from ngweb_vw_apptusers 
            inner join ngweb_evaluation_req 
            on (ngweb_vw_apptusers.online_identity_id = ngweb_evaluation_req.provider_id) 
            and ngweb_vw_apptusers.nx_location_id = ngweb_evaluation_req.location_id 
            inner join brilelix_practices 
            on ngweb_evaluation_req.nx_practice_id = brilelix_practices.nx_practice_id 
            where ngweb_evaluation_req.practice_id = @practice_id 
            and ngweb_vw_apptusers.user_id = @user_id
            and status = @status_ind
            and ngweb_evaluation_req.delete_ind = 'N' 
            and brilelix_practices.delete_ind = 'N' order by ngweb_evaluation_req.date_received desc";

        public NgwebEvaluationRequestCollection()
        {
        }

        public NgwebEvaluationRequestCollection( NgwebEvaluationRequestCollection src )
            :
            base( src )
        {
        }

        /// <summary>
        /// Loads the completed-request list with the query that fits the connection's database
        /// type. No InitUI pass follows, so rows stay as LoadFromDatabase left them.
        /// </summary>
        public NgwebEvaluationRequestCollection(ClientDatabaseConnection cdb)
        {
            // The Oracle query removes the time of day on both sides by converting through
            // 'MM/DD/YYYY' text. For example, a row processed yesterday at 23:00 counts as on or
            // before today.
            string cmdText = cdb.IsOracleDB ? SQL_ALL_TODAY_COMPLETED_REQUEST : MSSQL_ALL_TODAY_COMPLETED_REQUEST;
            using (DBCommand command = cdb.CreateDBCommand(cmdText))
            {
                this.LoadFromDatabase(cdb, command);
            }
        }
        public NgwebEvaluationRequestCollection(ClientDatabaseConnection cdb, string evaluationId)
        {
            List<SmartParam> cmdParams = new List<SmartParam>();
            // The value is bound as a parameter rather than joined into the SQL text.
            cmdParams.Add(new SmartParam("@evaluation_id", evaluationId));
            using (DBCommand command = cdb.CreateDBCommand(SQL_BY_ID, cmdParams.ToArray()))
            {
                this.LoadFromDatabase(cdb, command);
            }
            // InitUI runs only after LoadFromDatabase has filled the list and the command has been
            // disposed. Each row gets the same open connection.
            foreach (NgwebEvaluationRequest row in this)
            {
                row.InitUI(cdb);
            }
        }

        /// <summary>
        /// Loads one practice's requests in one status and then runs InitUI on each row.
        /// </summary>
        public NgwebEvaluationRequestCollection(
            ClientDatabaseConnection cdb
            ,
            AppointmentStatuses status
            ,
            string practiceId)
        {
            List<SmartParam> cmdParams = new List<SmartParam>();
            cmdParams.Add(new SmartParam("@practice_id", practiceId));
            // The enum is sent as its integer value to compare with the status column.
            cmdParams.Add(new SmartParam("@status_ind", (int)status));
            using (DBCommand command = cdb.CreateDBCommand(SQL_BY_PRACT_AND_STATUS, cmdParams.ToArray()))
            {
                this.LoadFromDatabase(cdb, command);
            }
            foreach (NgwebEvaluationRequest row in this)
            {
                row.InitUI(cdb);
            }
        }

        /// <summary>
        /// Uses the same query and parameters as the ClientDatabaseConnection overload, but takes a
        /// DatabaseClient and never calls InitUI on the rows.
        /// </summary>
        public NgwebEvaluationRequestCollection(
            DatabaseClient cdb
            ,
            AppointmentStatuses status
            ,
            string practiceId)
        {
            List<SmartParam> cmdParams = new List<SmartParam>();
            cmdParams.Add(new SmartParam("@practice_id", practiceId));
            cmdParams.Add(new SmartParam("@status_ind", (int)status));
            using (DBCommand command = cdb.CreateDBCommand(SQL_BY_PRACT_AND_STATUS, cmdParams.ToArray()))
            {
                this.LoadFromDatabase(cdb, command);
            }
        }

        /// <summary>
        /// Limits the practice and status list to requests whose provider is linked to the given
        /// user, then runs InitUI on each row.
        /// </summary>
        public NgwebEvaluationRequestCollection(
            ClientDatabaseConnection cdb,
            AppointmentStatuses status,
            string practiceId,
            string userId)
        {
            List<SmartParam> cmdParams = new List<SmartParam>();
            cmdParams.Add(new SmartParam("@practice_id", practiceId));
            cmdParams.Add(new SmartParam("@status_ind", (int)status));
            cmdParams.Add(new SmartParam("@user_id", userId));
            using (DBCommand command = cdb.CreateDBCommand(SQL_SELECT_BY_NX_PRACTICE_AND_USER_1, cmdParams.ToArray()))
            {
                this.LoadFromDatabase(cdb, command);
            }
            foreach (NgwebEvaluationRequest row in this)
            {
                row.InitUI(cdb);
            }
        }
    }
}
