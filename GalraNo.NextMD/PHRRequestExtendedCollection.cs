using System;
using System.Text;
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.GaldaRel.Contracts;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.PHR
{
    /// <summary>Up to a number of pending PHR requests of the practices given (all where none are), oldest first.</summary>
    [Serializable]
    public class PHRRequestExtendedCollection : NGWebArrayList<PHRRequestExtended>
    {
        public PHRRequestExtendedCollection(ClientDatabaseConnection cdb, long maxRecords, string[] nxPracticeIds)
        {
            List<SmartParam> parms = new List<SmartParam> { new SmartParam("@pending", (int)PHRRequest.RequestStatus.requestPending) };
            StringBuilder sql = new StringBuilder("SELECT r.*, p.enterprise_id, p.practice_id FROM phr_request r LEFT JOIN practice p ON p.practice_id = r.nx_practice_id " +
                "WHERE r.status = @pending");
            if (nxPracticeIds != null && nxPracticeIds.Length > 0)
            {
                sql.Append(" AND r.nx_practice_id IN (");
                for (int i = 0; i < nxPracticeIds.Length; i++)
                {
                    sql.Append(i == 0 ? "" : ", ").Append("@practice" + i);
                    parms.Add(new SmartParam("@practice" + i, nxPracticeIds[i]));
                }
                sql.Append(")");
            }
            sql.Append(" ORDER BY r.create_timestamp");
            LoadFromDatabase(cdb, sql.ToString(), parms.ToArray());
            if (maxRecords > 0 && Count > maxRecords)
                RemoveRange((int)maxRecords, Count - (int)maxRecords);
        }
    }
}
