using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>Patients' appointment requests (table nx_appointment_request).</summary>
    [Serializable]
    public class GaldaRelAppointmentRequestCollection : NGWebArrayList<GaldaRelAppointmentRequest>, IDisposable
    {
        public GaldaRelAppointmentRequestCollection() { }

        private GaldaRelAppointmentRequestCollection(ClientDatabaseConnection cdb, string sql, params SmartParam[] parms)
            : base(cdb, sql, parms)
        { }

        private static string StatusList(AppointmentStatuses[] statuses)
        {
            return statuses == null || statuses.Length == 0 ? null : string.Join(",", statuses.Select(s => ((int)s).ToString()));
        }

        public static GaldaRelAppointmentRequestCollection GetById(ClientDatabaseConnection cdb, string requestId)
        {
            return new GaldaRelAppointmentRequestCollection(cdb, "SELECT * FROM nx_appointment_request WHERE row_id = @row_id", new SmartParam("@row_id", requestId));
        }

        /// <summary>The practice's requests of the statuses (all where none is given) routed to the user or to nobody.</summary>
        public static GaldaRelAppointmentRequestCollection GetByPracticeAndUser(ClientDatabaseConnection cdb, string nxPracticeId, string userId, AppointmentStatuses[] statuses)
        {
            string list = StatusList(statuses);
            return new GaldaRelAppointmentRequestCollection(cdb, "SELECT * FROM nx_appointment_request WHERE nx_practice_id = @nx_practice_id AND delete_ind = 'N'" +
                " AND (assigned_user_id = @user_id OR assigned_user_id IS NULL)" + (list == null ? string.Empty : " AND status IN (" + list + ")") + " ORDER BY create_timestamp",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@user_id", userId));
        }

        /// <summary>The practice's cancelled requests routed to the user or to nobody.</summary>
        public static GaldaRelAppointmentRequestCollection GetCancelledByPracticeAndUser(ClientDatabaseConnection cdb, string nxPracticeId, string practiceEmrId, string userId)
        {
            return GetByPracticeAndUser(cdb, nxPracticeId, userId, new AppointmentStatuses[] { AppointmentStatuses.Canceled });
        }

        /// <summary>The practice's requests made to an online identity, of the statuses (all where none is given).</summary>
        public static GaldaRelAppointmentRequestCollection GetByOnlineIdentity(ClientDatabaseConnection cdb, string nxPracticeId, string onlineIdentityId, params AppointmentStatuses[] statuses)
        {
            string list = StatusList(statuses);
            return new GaldaRelAppointmentRequestCollection(cdb, "SELECT * FROM nx_appointment_request WHERE nx_practice_id = @nx_practice_id AND online_identity_id = @online_identity_id AND delete_ind = 'N'" +
                (list == null ? string.Empty : " AND status IN (" + list + ")") + " ORDER BY create_timestamp",
                new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@online_identity_id", onlineIdentityId));
        }

        /// <summary>Marks every request deleted; DeleteSubset saves them so.</summary>
        public void MarkAllDeleted()
        {
            foreach (GaldaRelAppointmentRequest request in this)
                request.DeleteInd = "Y";
        }

        /// <summary>Saves the requests marked deleted.</summary>
        public void DeleteSubset(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            foreach (GaldaRelAppointmentRequest request in this.Where(r => r.DeleteInd == "Y"))
                request.Save(cdb, currentUser);
        }

        public void Dispose()
        {
            Clear();
        }
    }
}
