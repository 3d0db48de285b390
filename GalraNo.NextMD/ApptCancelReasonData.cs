using System;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Data
{
    /// <summary>The practices' appointment cancel reasons (table nx_appt_cancel_reason).</summary>
    public class ApptCancelReasonData : ZENDAVODataLayerBase
    {
        public ApptCancelReasonData(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionState)
            : base(session, configProvider, sessionState)
        { }

        /// <summary>The reasons changed since a time.</summary>
        public ApptCancelReason[] FetchClientCancelReasons(DateTime changedSince)
        {
            using (ClientDatabaseConnection cdb = Connect())
                return new NGWebArrayList<ApptCancelReason>(cdb, "SELECT * FROM nx_appt_cancel_reason WHERE modify_timestamp > @changed_since ORDER BY modify_timestamp",
                    new SmartParam("@changed_since", changedSince)).ToArray();
        }

        /// <summary>The text (name) of a cancel reason; empty where there is none.</summary>
        public string GetSingleReasonText(string reasonId)
        {
            using (ClientDatabaseConnection cdb = Connect())
            using (System.Data.IDataReader reader = cdb.Query("SELECT name FROM nx_appt_cancel_reason WHERE row_id = @row_id", System.Data.CommandBehavior.Default,
                new SmartParam("@row_id", reasonId ?? string.Empty)))
            {
                return reader.Read() && !reader.IsDBNull(0) ? Convert.ToString(reader.GetValue(0)) : string.Empty;
            }
        }

        /// <summary>Keeps a reason a site sent (insert or update by its id).</summary>
        public void Save(ApptCancelReason reason)
        {
            using (ClientDatabaseConnection cdb = Connect())
            {
                SmartParam[] parms =
                {
                    new SmartParam("@row_id", reason.Id), new SmartParam("@name", reason.Name ?? string.Empty),
                    new SmartParam("@nx_practice_id", reason.NxPracticeId), new SmartParam("@delete_ind", reason.DeleteInd ?? "N"),
                    new SmartParam("@modify_timestamp", DateTime.Now)
                };
                if (cdb.ExecuteScalar("SELECT COUNT(*) FROM nx_appt_cancel_reason WHERE row_id = @row_id", new SmartParam("@row_id", reason.Id)) > 0)
                    cdb.ExecuteNonQuery("UPDATE nx_appt_cancel_reason SET name = @name, nx_practice_id = @nx_practice_id, delete_ind = @delete_ind, modify_timestamp = @modify_timestamp WHERE row_id = @row_id", parms);
                else
                    cdb.ExecuteNonQuery("INSERT INTO nx_appt_cancel_reason (row_id, name, nx_practice_id, delete_ind, modify_timestamp) VALUES (@row_id, @name, @nx_practice_id, @delete_ind, @modify_timestamp)", parms);
            }
        }
    }
}
