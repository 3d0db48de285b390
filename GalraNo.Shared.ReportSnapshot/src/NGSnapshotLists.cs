/*
 * Loads the current practice's report snapshots into a bindable list when the list is built, and
 * deletes snapshots by id. Both queries open their own DatabaseClient on
 * InstanceMgr.ProcessInstance and pass values as parameters. Database errors never reach the
 * caller: they are caught and shown in a message box unless moMisc.SilentMode is set. The practice
 * and enterprise ids come from the MITAREXMisc given to the constructor.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Text;
using System.Windows.Forms;

using GalraNo.Epm.Components.Misc;
using GalraNo.Epm.Components.Odbc;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.Shared.ReportSnapshot
{
    /// <summary>
    /// Defines the NGSnapshotLists class.
    /// </summary>
    internal class NGSnapshotLists : BindingList<NGSnapshotList>
    {
        private MITAREXMisc moMisc;
        private NGEPMCDB moODBC = new NGEPMCDB();
        public NGSnapshotLists(MITAREXMisc pMisc, NGEPMCDB pODBC) 
        {
            moMisc = pMisc;
            moODBC = pODBC;
            // Runs the query inside the constructor, so a new list is already filled, or partly
            // filled if reading failed.
            this.GetReportList();
        }

        /// <summary>
        /// Fills this list with one entry per snapshot row for the practice and enterprise in
        /// moMisc, newest first.
        /// </summary>
        private void GetReportList()
        {
            string reportDescription = null;
            string reportName = null;
            string reportId = null;
            string practiceId = null;
            string createdBy = null;
            string createTimestamp = null;
            string modifiedBy = null;
            string modifyTimestamp = null;

            StringBuilder sSqlStmt = new StringBuilder();
            List<SmartParam> parameters = new List<SmartParam>();
            parameters.Add(new SmartParam("@practice_id", moMisc.PracticeID, System.Data.ParameterDirection.Input));
            parameters.Add(new SmartParam("@enterprise_id", moMisc.EnterpriseID , System.Data.ParameterDirection.Input));
            sSqlStmt.Append("SELECT ");
            sSqlStmt.Append("report_description, report_name, practice_id, ");
            // Turns the creator's user id into a display name, "Last, First", or just the last
            // name when the first name is empty or null; a user id with no user_mstr row gives
            // NULL.
            sSqlStmt.Append("(SELECT  ISNULL(last_name,'') + CASE WHEN ISNULL(first_name, '') = '' THEN '' ELSE ', ' END  + ISNULL(first_name,'') FROM  user_mstr WHERE user_id = report_snapshots.created_by ) AS created_by, ");
            // Style 22 of CONVERT turns the datetime into text, which is why CreateTimestamp and
            // LastRanByTimestamp are strings.
            sSqlStmt.Append("CONVERT(VARCHAR(20), create_timestamp, 22) AS create_timestamp, ");
            sSqlStmt.Append("(SELECT  ISNULL(last_name,'') + CASE WHEN ISNULL(first_name, '') = '' THEN '' ELSE ', ' END  + ISNULL(first_name,'') FROM  user_mstr WHERE user_id = report_snapshots.modified_by ) AS modified_by, ");
            sSqlStmt.Append("CONVERT(VARCHAR(20), modify_timestamp, 22) AS modify_timestamp, report_id ");
            sSqlStmt.Append("FROM report_snapshots ");
            sSqlStmt.Append("WHERE enterprise_id = @enterprise_id ");
            sSqlStmt.Append("AND practice_id = @practice_id ");
            // Sorting uses the qualified datetime column rather than the text alias of the same
            // name, so order is chronological and not alphabetical.
            sSqlStmt.Append("ORDER BY report_snapshots.create_timestamp DESC");
            using (DatabaseClient oDataLayer = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    using (SmartDataReader drSnapshots = new SmartDataReader(sSqlStmt.ToString(), oDataLayer, parameters.ToArray()))
                    {
                        while (drSnapshots.Read())
                        {
                            reportDescription = ((NGValue)drSnapshots["report_description"]).GetString();
                            reportName = ((NGValue)drSnapshots["report_name"]).GetString();
                            practiceId = ((NGValue)drSnapshots["practice_id"]).GetString();
                            createdBy = ((NGValue)drSnapshots["created_by"]).GetString();
                            createTimestamp = ((NGValue)drSnapshots["create_timestamp"]).GetString();
                            modifiedBy = ((NGValue)drSnapshots["modified_by"]).GetString();
                            modifyTimestamp = ((NGValue)drSnapshots["modify_timestamp"]).GetString();
                            reportId = ((NGValue)drSnapshots["report_id"]).GetString();

                            NGSnapshotList myReportInfo = new NGSnapshotList();
                            myReportInfo.ReportDescription = reportDescription;
                            myReportInfo.ReportName = reportName;
                            myReportInfo.PracticeId = practiceId;
                            myReportInfo.CreatedBy = createdBy;
                            myReportInfo.CreateTimestamp = createTimestamp;
                            // The modifier columns are stored in the LastRanBy properties, so the
                            // last modification is shown as the last run.
                            myReportInfo.LastRanBy = modifiedBy;
                            myReportInfo.LastRanByTimestamp = modifyTimestamp;
                            myReportInfo.ReportId = reportId;
                            // BindingList.Add raises ListChanged, but no handler can be attached
                            // yet while the constructor runs.
                            this.Add(myReportInfo);
                        }
                    }
                }
                catch (Exception e)
                {
                    // Rows read before the failure stay in the list; the rest are dropped.
                    if (!moMisc.SilentMode)
                    {
                        System.Windows.Forms.MessageBox.Show(e.ToString());
                    }
                }
            }
        }

        /// <summary>
        /// Deletes the report_snapshots rows whose ids appear in a comma-separated string. Only the
        /// table changes; entries already in this list are left in place.
        /// </summary>
        public void DeleteSnapshots(string sReportIDsToDelete)
        {
            StringBuilder sSqlStmt = new StringBuilder();
            List<SmartParam> parameters = new List<SmartParam>();
            StringBuilder sIdList = new StringBuilder();
            if (sReportIDsToDelete != null)
            {
                foreach (string sId in sReportIDsToDelete.Split(','))
                {
                    // Trims outer spaces, then single quotes, then spaces left inside the quotes,
                    // so " ' 7 ' " becomes "7".
                    string sValue = sId.Trim().Trim('\'').Trim();
                    if (sValue.Length == 0)
                    {
                        continue;
                    }
                    // Names come from parameters.Count, so skipped empty pieces leave no gaps:
                    // "a,,b" gives @report_id0 and @report_id1.
                    string sParamName = "@report_id" + parameters.Count;
                    if (sIdList.Length > 0)
                    {
                        sIdList.Append(", ");
                    }
                    sIdList.Append(sParamName);
                    parameters.Add(new SmartParam(sParamName, sValue, System.Data.ParameterDirection.Input));
                }
            }
            sSqlStmt.Append("DELETE ");
            // Only generated parameter names go into the SQL text; the id values themselves travel
            // as parameters.
            sSqlStmt.Append("FROM report_snapshots WHERE report_id IN(" + sIdList.ToString() + ") ");
            using (DatabaseClient oDataLayer = new DatabaseClient(InstanceMgr.ProcessInstance))
            {
                try
                {
                    oDataLayer.ExecuteNonQuery(sSqlStmt.ToString(), parameters.ToArray());
                }
                catch (Exception e)
                {
                    if (!moMisc.SilentMode)
                    {
                        System.Windows.Forms.MessageBox.Show(e.ToString());
                    }
                }
            }
        }
    }
}
