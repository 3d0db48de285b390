using System;
using System.Web;
using GalraNo.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.NextMD.Data;

namespace GalraNo.GaldaRel.Appointments
{
    // What the appointment screens read and set on a patient's request besides (table nx_appointment_request).
    public partial class GaldaRelAppointmentRequest
    {
        public string NxEnterpriseId { get; set; }
        public string EmrPracticeId { get; set; }
        public string SubCategoryId { get; set; }
        public string ProxyId { get; set; }
        public string PatientFirstName { get; set; }
        public string PatientLastName { get; set; }
        public string PatientHomePhone { get; set; }
        public string PatientWorkPhone { get; set; }
        public AppointmentRequestType RequestType { get; set; }
        public string RequestedReason { get; set; }
        public string RequestedOnlineIdId { get; set; }
        public string RequestedOnlineIdName { get; set; }
        public string RequestedLocationId { get; set; }
        public AppointmentTimeframes RequestedTimeframe { get; set; }
        public DateTime? RequestedWhen { get; set; }
        public DateTime? RequestStartDate { get; set; }
        public DateTime? RequestEndDate { get; set; }
        public string RequestedDays1 { get; set; }
        public string RequestedStartTime1 { get; set; }
        public string RequestedEndTime1 { get; set; }
        public string RequestedDays2 { get; set; }
        public string RequestedStartTime2 { get; set; }
        public string RequestedEndTime2 { get; set; }
        public string ApprovedLocationId { get; set; }
        public DateTime? ApprovedForDate { get; set; }
        public string EPMAppointmentId { get; set; }
        public string EventDesc { get; set; }
        public string CancelledApptDate { get; set; }
        public string CancelledApptStartTime { get; set; }

        /// <summary>The user or group the request is passed to.</summary>
        public string AssignedTo { get; set; }
        public EmrPrincipalTypes AssignedToType { get; set; }



        public string HttpDecodedReason()
        {
            return HttpUtility.HtmlDecode(HttpUtility.UrlDecode(RequestedReason ?? string.Empty));
        }
    }
}
