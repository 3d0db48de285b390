/*
 * Defines two serializable records for appointment exchanges: a request with an optional start and
 * end date, and a response with identifying and status strings. Each class offers an empty
 * constructor and a copy constructor.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.Research.Foothold.Contracts
{
    [DataContract]
    public class AppointmentRequestData
    {
        [DataMember]
        public System.Nullable<DateTime>  ApptStartDate { get; set; }
        [DataMember]
        public System.Nullable<DateTime>  ApptEndDate { get; set; }

        public AppointmentRequestData() { }

        /// <summary>
        /// Copies both dates from req; a null req throws NullReferenceException, while a null date
        /// simply stays null in the copy.
        /// </summary>
        public AppointmentRequestData(AppointmentRequestData req)
        {
            this.ApptStartDate = req.ApptStartDate;
            this.ApptEndDate = req.ApptEndDate;
        }
    }

    [DataContract]
    public class AppointmentResponseData
    {
        public AppointmentResponseData() { }

        /// <summary>
        /// Any new data member must also be copied here, or copies will leave it null.
        /// </summary>
        public AppointmentResponseData(AppointmentResponseData resp)
        {
            this.AppointmentId = resp.AppointmentId;
            this.EnterpriseID = resp.EnterpriseID;
            this.Status = resp.Status;
            this.Message = resp.Message;
            this.Priority = resp.Priority;
        }

        [DataMember]
        public string AppointmentId { get; set; }
        [DataMember]
        public string EnterpriseID { get; set; }
        [DataMember]
        public string Status { get; set; }
        [DataMember]
        public string Message { get; set; }
        [DataMember]
        public string Priority { get; set; }
    }
}
