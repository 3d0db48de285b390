using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using GalraNo.Data;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    /// <summary>Responses to patients' appointment requests (table nx_appointment_response).</summary>
    [Serializable]
    public class GaldaRelAppointmentResponseCollection : NGWebArrayList<GaldaRelAppointmentResponse>
    {
        private const string SQL_BY_REQUEST = "SELECT * FROM nx_appointment_response WHERE request_id = @request_id AND delete_ind = 'N' ORDER BY create_timestamp";
        private const string SQL_BY_USER = "SELECT * FROM nx_appointment_response WHERE nx_practice_id = @nx_practice_id AND created_by = @created_by AND delete_ind = 'N' ORDER BY create_timestamp";
        private const string SQL_SINGLE = "SELECT * FROM nx_appointment_response WHERE row_id = @row_id AND delete_ind = @delete_ind";

        public GaldaRelAppointmentResponseCollection() { }

        /// <summary>The responses to a request, oldest first.</summary>
        public GaldaRelAppointmentResponseCollection(ClientDatabaseConnection cdb, string requestId)
            : base(cdb, SQL_BY_REQUEST, new SmartParam("@request_id", requestId))
        { }

        /// <summary>The responses a user sent for a practice.</summary>
        public GaldaRelAppointmentResponseCollection(ClientDatabaseConnection cdb, string nxPracticeId, string userId)
            : base(cdb, SQL_BY_USER, new SmartParam("@nx_practice_id", nxPracticeId), new SmartParam("@created_by", userId))
        { }

        private static GaldaRelAppointmentResponse Single(ClientDatabaseConnection cdb, string responseId, string deleteInd)
        {
            NGWebArrayList<GaldaRelAppointmentResponse> rows = new NGWebArrayList<GaldaRelAppointmentResponse>(cdb, SQL_SINGLE,
                new SmartParam("@row_id", responseId), new SmartParam("@delete_ind", deleteInd));
            return rows.Count > 0 ? rows[0] : null;
        }

        /// <summary>A response not deleted; null where there is none.</summary>
        public static GaldaRelAppointmentResponse LoadSingle(ClientDatabaseConnection cdb, string responseId)
        {
            return Single(cdb, responseId, "N");
        }

        /// <summary>A deleted (archived) response; null where there is none.</summary>
        public static GaldaRelAppointmentResponse LoadSingleDeleted(ClientDatabaseConnection cdb, string responseId)
        {
            return Single(cdb, responseId, "Y");
        }

        public void SortByResponseTimeStamp(ListSortDirection direction)
        {
            Sort((a, b) => direction == ListSortDirection.Ascending ? a.CreateTimeStamp.CompareTo(b.CreateTimeStamp) : b.CreateTimeStamp.CompareTo(a.CreateTimeStamp));
        }

        /// <summary>Marks every response deleted; DeleteSubset saves them so.</summary>
        public void MarkAllDeleted()
        {
            foreach (GaldaRelAppointmentResponse response in this)
                response.DeleteInd = "Y";
        }

        /// <summary>Saves the responses marked deleted.</summary>
        public void DeleteSubset(ClientDatabaseConnection cdb, NGWebObject currentUser)
        {
            foreach (GaldaRelAppointmentResponse response in this.Where(r => r.DeleteInd == "Y"))
                response.Save(cdb, currentUser);
        }
    }
}
