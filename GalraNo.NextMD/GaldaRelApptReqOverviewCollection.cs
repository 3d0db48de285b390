using System;
using System.Collections.Generic;
using System.Data;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>A practice's appointment requests counted by online identity and status (the request list's overview).</summary>
    [Serializable]
    public class GaldaRelApptReqOverviewCollection : List<GaldaRelApptReqOverview>
    {
        public GaldaRelApptReqOverviewCollection() { }

        public GaldaRelApptReqOverviewCollection(ClientDatabaseConnection cdb, string nxPracticeId)
        {
            using (IDataReader reader = cdb.Query("SELECT r.online_identity_id, p.name, r.status, COUNT(*) FROM nx_appointment_request r " +
                "LEFT JOIN nx_online_profile p ON p.row_id = r.online_identity_id WHERE r.nx_practice_id = @nx_practice_id AND r.delete_ind = 'N' " +
                "GROUP BY r.online_identity_id, p.name, r.status", CommandBehavior.Default, new SmartParam("@nx_practice_id", nxPracticeId)))
            {
                while (reader.Read())
                    Add(new GaldaRelApptReqOverview
                    {
                        OnlineIdId = Convert.ToString(reader.GetValue(0)),
                        OnlineIdName = Convert.ToString(reader.GetValue(1)),
                        Status = (AppointmentStatuses)Convert.ToInt32(reader.GetValue(2)),
                        Count = Convert.ToInt32(reader.GetValue(3))
                    });
            }
        }
    }
}
