/*
 * Builds lists of appointment notification stubs by running fixed queries, each kept in an Oracle
 * and a SQL Server form and chosen by cdb.IsOracleDB. The constructor that takes only a connection
 * runs the same-day cancelled, rescheduled and no-show queries against one instance, in that
 * order. After each run, a non-empty LastErrorMessage is turned into an exception.
 * LoadEvaluationAppts instead builds a collection for a single evaluation through the private
 * command constructor. Every query selects EMAILSTUB_TYPE as a literal that the item casts to its
 * stub type, and FindByPersonId filters a loaded collection by person id.
 */
using System;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.JALNOTIA
{    
    /// <summary>
    /// Serializable like its ApptEmailStubItem entries, which carry the same attribute.
    /// </summary>
    [Serializable()]
    public class ApptEmailStubItemCollection : NGWebArrayList<ApptEmailStubItem>
    {
        private const string SQL_RESCHEDULED_APPT = @"select 2 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn, 
            p.first_name || ' ' || p.last_name as name, p.other_id_number as OTHER_ID, e.event as appt_type,
            to_char(to_date(appt_date, 'YYYYMMDD'),'MM/DD/YYYY') as appt_date, appt.begintime,
            l.location_name || ' - ' || l.address_line_1 || ' ' || l.address_line_2 || ' ' || l.city || ' ' || l.state || ' ' || l.zip as location
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.resched_ind= 'N' and appt.cancel_ind = 'N'
            and appt.orig_appt_id is not null
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on appt.location_id = l.location_id
            left join events e on e.event_id = appt.event_id
            where appt.orig_appt_id is not null 
            and to_date(to_char(appt.modify_timestamp, 'MM/DD/YYYY'), 'MM/DD/YYYY') = to_date(TO_CHAR(SYSDATE, 'MM/DD/YYYY'), 'MM/DD/YYYY') 
            and req.status = 2 ";
        //----------------------------------------------------------------------------------
        private const string MSSQL_RESCHEDULED_APPT = @"select 2 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn, 
            p.first_name + ' ' + p.last_name as name, p.other_id_number as OTHER_ID, e.event as appt_type,
            CONVERT(CHAR(10),CONVERT(DATETIME,appt_date,112),101) as appt_date, appt.begintime,
            l.location_name + ' - ' + l.address_line_1 + ' ' + l.address_line_2 + ' ' + l.city + ' ' + l.state + ' ' + l.zip as location
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.resched_ind= 'N' and appt.cancel_ind = 'N'
            and appt.orig_appt_id is not null
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on appt.location_id = l.location_id
            left join events e on e.event_id = appt.event_id
            where appt.orig_appt_id is not null 
            and datediff(day,appt.modify_timestamp,getdate())=0 
            and req.status = 2 ";
        //----------------------------------------------------------------------------------
        private const string SQL_CANCELLED_APPT = @"select 3 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn,
            p.first_name || ' ' || p.last_name as name, p.other_id_number as OTHER_ID, e.EVENT as APPT_TYPE,
            l.location_name || ' - ' || l.address_line_1 || ' ' || l.address_line_2 || ' ' || l.city || ' ' || l.state || ' ' || l.zip as location,
            to_char(to_date(appt_date, 'YYYYMMDD'),'MM/DD/YYYY') as appt_date, appt.begintime
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.cancel_ind = 'Y' 
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on to_char(appt.location_id) = to_char(l.location_id)
            left join events e on e.event_id = appt.event_id
            where to_date(to_char(appt.modify_timestamp, 'MM/DD/YYYY'), 'MM/DD/YYYY') = to_date(TO_CHAR(SYSDATE, 'MM/DD/YYYY'), 'MM/DD/YYYY') 
            and req.status = 2 ";
        //------------------------------------------------------------------------------------
        private const string MSSQL_CANCELLED_APPT = @"select 3 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn,
            p.first_name + ' ' + p.last_name as name, p.other_id_number as OTHER_ID, e.EVENT as APPT_TYPE,
            l.location_name + ' - ' + l.address_line_1 + ' ' + l.address_line_2 + ' ' + l.city + ' ' + l.state + ' ' + l.zip as location,
            CONVERT(CHAR(10),CONVERT(DATETIME,appt_date,112),101) as appt_date, appt.begintime
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.cancel_ind = 'Y' 
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on appt.location_id = l.location_id
            left join events e on e.event_id = appt.event_id
            where datediff(day,appt.modify_timestamp,getdate())=0 
            and req.status = 2 ";
        //------------------------------------------------------------------------------------
        private const string SQL_NOSHOW_APPT = @"select 4 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn,
            p.first_name || ' ' || p.last_name as name, p.other_id_number as OTHER_ID, e.EVENT as APPT_TYPE,
            l.location_name || ' - ' || l.address_line_1 || ' ' || l.address_line_2 || ' ' || l.city || ' ' || l.state || ' ' || l.zip as location,
            to_char(to_date(appt_date, 'YYYYMMDD'),'MM/DD/YYYY') as appt_date, appt.begintime
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.appt_kept_ind = 'N' and appt.cancel_ind = 'N' 
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on to_char(appt.location_id) = to_char(l.location_id)
            left join events e on e.event_id = appt.event_id
            where to_date(appt.appt_date, 'YYYYMMDD') = to_date(TO_CHAR(SYSDATE, 'MM/DD/YYYY'), 'MM/DD/YYYY') 
            and req.status = 2 ";
        //------------------------------------------------------------------------------------
        private const string MSSQL_NOSHOW_APPT = @"select 4 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn,
            p.first_name + ' ' + p.last_name as name, p.other_id_number as OTHER_ID, e.EVENT as APPT_TYPE,
            l.location_name + ' - ' + l.address_line_1 + ' ' + l.address_line_2 + ' ' + l.city + ' ' + l.state + ' ' + l.zip as location,
            CONVERT(CHAR(10),CONVERT(DATETIME,appt_date,112),101) as appt_date, appt.begintime
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.appt_kept_ind = 'N' and appt.cancel_ind = 'N' 
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on appt.location_id = l.location_id
            left join events e on e.event_id = appt.event_id
            where datediff(day,appt.appt_date,getdate())=0 
            and req.status = 2 ";
        //------------------------------------------------------------------------------------
        private const string SQL_COMPLETED_EVAL_APPT_BY_ID = @"select 1 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn, 
            l.location_name || ' - ' || l.address_line_1 || ' ' || l.address_line_2 || ' ' || l.city || ' ' || l.state || ' ' || l.zip as location,
            p.first_name || ' ' || p.last_name as name, p.other_id_number as OTHER_ID, e.EVENT as APPT_TYPE,
            to_char(to_date(appt_date, 'YYYYMMDD'),'MM/DD/YYYY') as appt_date, appt.begintime
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.resched_ind= 'N' and appt.cancel_ind = 'N'
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on to_char(appt.location_id) = to_char(l.location_id)
            left join events e on e.event_id = appt.event_id
            where apptxref.evaluation_id = @evaluation_id ";
        //------------------------------------------------------------------------------------
        private const string MSSQL_COMPLETED_EVAL_APPT_BY_ID = @"select 1 as EMAILSTUB_TYPE, apptxref.evaluation_id, req.ain, appt.person_id as NG_ID, p.ssn, 
            l.location_name + ' - ' + l.address_line_1 + ' ' + l.address_line_2 + ' ' + l.city + ' ' + l.state + ' ' + l.zip as location,
            p.first_name + ' ' + p.last_name as name, p.other_id_number as OTHER_ID, e.EVENT as APPT_TYPE,
            CONVERT(CHAR(10),CONVERT(DATETIME,appt_date,112),101) as appt_date, appt.begintime
            from ngweb_appointment_xref apptxref inner join appointments appt on apptxref.appointment_id = appt.appt_id
            and appt.delete_ind = 'N' and apptxref.delete_ind ='N' and appt.resched_ind= 'N' and appt.cancel_ind = 'N'
            inner join ngweb_evaluation_req req on apptxref.evaluation_id = req.evaluation_id
            inner join person p on appt.person_id = p.person_id 
            left join location_mstr l on appt.location_id = l.location_id
            left join events e on e.event_id = appt.event_id
            where apptxref.evaluation_id = @evaluation_id ";
        //------------------------------------------------------------------------------------

        public ApptEmailStubItemCollection() : base() { }
        public ApptEmailStubItemCollection (ApptEmailStubItemCollection src): base (src) { }
        public ApptEmailStubItemCollection(ClientDatabaseConnection cdb)
        {
            try
            {
                // If one load throws, the later loads do not run and the exception leaves the
                // constructor, so no partly loaded collection reaches the caller.
                LoadCancelledAppt(cdb);
                LoadRescheduledAppt(cdb);
                LoadNoShowAppt(cdb);
            }
            catch (Exception ex)
            {
                throw ex;
            }        
        }
        //------------------------------------------------------------------------------------
        private ApptEmailStubItemCollection(ClientDatabaseConnection cdb, DBCommand cmd)
            : base(cdb, cmd)
        {

        }
        //------------------------------------------------------------------------------------
        private void LoadRescheduledAppt(ClientDatabaseConnection cdb)
        {
            // The SQL Server form builds location with +, which under default settings yields null
            // if any address part is null; Oracle's || treats null parts as empty.
            string SQL_RESCHEDULED_APPT_ = cdb.IsOracleDB ? SQL_RESCHEDULED_APPT : MSSQL_RESCHEDULED_APPT;
            // This query takes no parameters, hence the empty SmartParam array; the using block
            // disposes the command after loading and the error check.
            using (DBCommand cmd = cdb.CreateDBCommand(SQL_RESCHEDULED_APPT_, new SmartParam[0]))
            {
                // The result of LoadFromDatabase is checked through LastErrorMessage, so an error
                // recorded there becomes an exception here.
                this.LoadFromDatabase(cdb, cmd);

                // The message quotes the Oracle text (SQL_RESCHEDULED_APPT) whichever dialect
                // actually ran; the cancelled and no-show loaders do the same.
                if (!string.IsNullOrEmpty(this.LastErrorMessage))
                    throw new Exception("Error in LoadFromDatabase : " + this.LastErrorMessage + " SQL_RESCHEDULED_APPT: " + SQL_RESCHEDULED_APPT);
            }

        }
        //------------------------------------------------------------------------------------
        private void LoadCancelledAppt(ClientDatabaseConnection cdb)
        {
            // Runs first from the connection constructor, with the same pattern as the other
            // loaders: pick the dialect, run with no parameters, and turn a recorded error into an
            // exception.
            string SQL_CANCELLED_APPT_ = cdb.IsOracleDB ? SQL_CANCELLED_APPT : MSSQL_CANCELLED_APPT;

            using (DBCommand cmd = cdb.CreateDBCommand(SQL_CANCELLED_APPT_, new SmartParam[0]))
            {
                this.LoadFromDatabase(cdb, cmd);

                if (!string.IsNullOrEmpty(this.LastErrorMessage))
                    throw new Exception("Error in LoadFromDatabase : " + this.LastErrorMessage + " SQL_CANCELLED_APPT: " + SQL_CANCELLED_APPT);
            }

        }
        //------------------------------------------------------------------------------------
        private void LoadNoShowAppt(ClientDatabaseConnection cdb)
        {
            // Selects by appointment date rather than modification time, so it finds today's
            // appointments marked not kept, however long ago they were last changed.
            string SQL_NOSHOW_APPT_ = cdb.IsOracleDB ? SQL_NOSHOW_APPT : MSSQL_NOSHOW_APPT;

            using (DBCommand cmd = cdb.CreateDBCommand(SQL_NOSHOW_APPT_, new SmartParam[0]))
            {
                this.LoadFromDatabase(cdb, cmd);

                if (!string.IsNullOrEmpty(this.LastErrorMessage))
                    throw new Exception("Error in LoadFromDatabase : " + this.LastErrorMessage + " SQL_NOSHOW_APPT: " + SQL_NOSHOW_APPT);
            }

        }
        //------------------------------------------------------------------------------------
 
        public static ApptEmailStubItemCollection LoadEvaluationAppts(ClientDatabaseConnection cdb, string RequestId)
        {
            try
            {
                // Same dialect switch as the loaders; the evaluation id travels as the
                // @evaluation_id parameter and is never spliced into the query text.
                string SQL_COMPLETED_EVAL_APPT_BY_ID_ = cdb.IsOracleDB ? SQL_COMPLETED_EVAL_APPT_BY_ID : MSSQL_COMPLETED_EVAL_APPT_BY_ID;

            using (DBCommand cmd = cdb.CreateDBCommand(
                    SQL_COMPLETED_EVAL_APPT_BY_ID_, new SmartParam("@evaluation_id", RequestId)))
            {
                // Returning from inside the using block still disposes the command, after the
                // private constructor has used it. Unlike the three loaders, no LastErrorMessage
                // check follows here.
                return new ApptEmailStubItemCollection(cdb, cmd);
            }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
        //------------------------------------------------------------------------------------
        public static List<ApptEmailStubItem> FindByPersonId(string personId, ApptEmailStubItemCollection col)
        {
            // Matching goes through UtilityFunctions.GuidCompare on NGID, which the queries fill
            // from appt.person_id, rather than through plain string equality.
            Predicate<ApptEmailStubItem> pById = delegate(ApptEmailStubItem cmpData)
            {
                return UtilityFunctions.GuidCompare(cmpData.NGID, personId);
            };
            // Every matching stub comes back, whatever its stub type; a null col throws before any
            // search.
            return col.FindAll(pById);
        }

    }
}
