using System;
using System.Runtime.Serialization;
using GalraNo.iFX.Contract;
using GalraNo.iFX.Data.Entity;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    /// <summary>
    /// This class represents the common schema expected by PatientPortal for an appointment request.
    /// The PatientPortal translator ,must, must, must take any appointment request from an EMR and
    /// transalte it into this schema before processing any actions against it.
    /// 
    /// These fields are required to be set by the EMR and returned on a call to PatientPortal.CompleteAppointmentRequest.
    /// All other fields will be defaulted, unless explicitly set by the EMR.  However, for an approve requests all fields
    /// will be set in the approve request.
    ///     
    ///These are the ID's that need to be mapped from EMR
    ///.................................................
    ///RequestedPracticeID- is the ID for the 'location practice/facility', 
    ///sync down as part Location element with the appointment request xml.
    ///Stored in column appt_req.requested_location_id 
    ///      
    ///PatientID -is the ID for the patient this appointment request is for, stored in column appt_req.pin_id
    ///and sync down as part of the HEADER element HN in the appointment request xml
    ///
    ///Also you can consider passing the "Unique Request Patient ID" stored against column appt_req.patient_id and syncdown
    ///as part of the appointment request xml in the element 'PT_ID'. This is used to identify the patient and pass back
    ///at time of transition.
    ///
    ///RequestedOnlineIDID- is the ID for the "resource for which the appt. is/was requested", 
    ///stored in column appt_req.requested_online_id_id 
    ///sync down as part of the HEADER element NP in the appointment request xml
    ///
    ///Default timezone also need to be synced down in Sys_sub_attribute column
    ///
    ///Once the appointment is updated the EMR's appointment id needs to be stored on column 'appt_req.epm_appt_id'
    ///before sending the xml message back.
    ///
    ///
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AppointmentRequest : IExtensibleDataObject
    {
        /// <summary>
        /// ExtensionDataObject is used to store round tripable XML.
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }

        /// <summary>
        /// Unique Appointment request ID
        /// </summary>
        [Column("appointment_id")]
        [DataMember]
        public Guid AppointmentId { get; set; }
        /// <summary>
        /// This is the date for which this appointment is scheduled
        /// MUST be mapped as part of the approve request element
        /// </summary>
        [Column("approved_for_date")]
        [DataMember]
        public DateTime? ApprovedForDate { get; set; }
        /// <summary>
        /// This is the ID for the scheduled "resource physician" for which this appointment has been scheduled(as part of approving it)
        /// MUST be mapped as part of the approve request element
        /// </summary>
        [Column("approved_online_id_id")]
        [DataMember]
        public Guid ApprovedOnlineIdId { get; set; }
        /// <summary>
        /// This is the ID for the 'location practice/facility' for which this appointment has been scheduled(as part of approving it)
        /// MUST be mapped as part of the approve request element
        /// </summary>
        [Column("approved_location_id")]
        [DataMember]
        public Guid ApprovedLocationId { get; set; }  //approved_location_id
        /// <summary>
        /// This is the timestamp for when this appointment was scheduled(as part of approving it)
        /// MUST be mapped as part of the approve request element
        /// </summary>
        [Column("approved_timestamp")]
        [DataMember]
        public DateTime? ApprovedTimeStamp { get; set; }  //approved_timestamp
        /// Unique Encouter ID with which the appointment was approved - this need not be mapped may be seen by the practice
        [Column("encounter_id")]
        [DataMember]
        public Guid EncounterId { get; set; }
        /// <summary>
        /// Guid is not nullable, so an unset value goes on the wire as Guid.Empty rather than being
        /// left out. Receivers cannot tell "no practice" from an unset field by null; they must
        /// compare against Guid.Empty. The Column name ties this member to nx_practice_id, so
        /// renaming the attribute changes which column fills it.
        /// </summary>
        [DataMember]
        [Column("nx_practice_id")]
        public Guid NxPracticeId { get; set; }
        /// <summary>
        /// This is the name of the practice that this appointment request is assigned to
        /// Need not be mapped
        /// </summary>
        [DataMember]
        [Column("practice_name")]
        public string PracticeName { get; set; }

        /// <summary>
        /// Phone number for the patient that this appointment request is for
        /// MUST be mapped to the PI element phone number H1
        /// </summary>
        [DataMember]
        public string PatientHomePhone { get; set; }
        /// <summary>
        /// This is the portal's patient key and is kept separate from the "Unique Request Patient
        /// ID" stored in appt_req.patient_id. A translator that only has the PT_ID value cannot
        /// rebuild this one, so it must round-trip the value it received. An unset Guid is sent as
        /// Guid.Empty, not omitted.
        /// </summary>
        [DataMember]
        [Column("pin_id")]
        public Guid PatientId { get; set; }  //patientId : From appt_request.pin_id, patientId cannot be derived from pt_id

        /// <summary>
        /// First name of the patient that this appt request is for
        /// MUST be mapped to the PI element first name element PF
        /// </summary>
        [DataMember]
        public string PatientFirstName { get; set; }
        /// <summary>
        /// Last name of the patient that this appt request is for
        /// MUST be mapped to the PI element last name element PL
        /// </summary>
        [DataMember]
        public string PatientLastName { get; set; }
        /// <summary>
        /// Work phone number for the patient that this appt request is for
        /// MUST be mapped to the PI element work phone number H3
        /// </summary>
        [DataMember]
        public string PatientWorkPhone { get; set; }

        /// <summary>
        /// The priority that this appt has, for now we don't care just put normal
        /// MUST be mapped to the priority element, this is not on the appointment request element yet
        /// </summary>
        [DataMember]
        [Column("requested_priority")]
        public AppointmentPriorities Priority { get; set; }
        /// <summary>
        /// Nullable, so null means the request has not been read. A null DateTime? is written as a
        /// nil element, not skipped. Code reading it must check HasValue before comparing it with
        /// other timestamps.
        /// </summary>
        [Column("read_when")]
        [DataMember]
        public DateTime? ReadWhen { get; set; }
        /// <summary>
        /// Nullable like ReadWhen, and null means no receive time is recorded. Per the SentWhen
        /// notes, these timestamps may be compared before a status is set. A null on either side
        /// has to be handled, because comparing with null yields false instead of an ordering.
        /// </summary>
        [Column("received_when")]
        [DataMember]
        public DateTime? ReceivedWhen { get; set; }
        /// <summary>
        /// This is the resource the patient asked for, sent down as header element NP. It is kept
        /// apart from ApprovedOnlineIdId, which holds the resource chosen on approval. Callers must
        /// not assume the two are equal, because approval can assign a different resource.
        /// </summary>
        [Column("requested_online_id_id")]
        [DataMember]
        public Guid RequestedOnlineIdId { get; set; }
        /// <summary>
        /// This is the ID the summary calls RequestedPracticeID, synced as part of the Location
        /// element. It is the location the patient asked for, while ApprovedLocationId records
        /// where the appointment was actually booked. Being a non-nullable Guid, an unset value
        /// arrives as Guid.Empty.
        /// </summary>
        [Column("requested_location_id")]
        [DataMember]
        public Guid RequestedLocationId { get; set; }
        /// <summary>
        /// This member has no Column attribute, so column-based loading never fills it and it stays
        /// null unless code sets it explicitly. It is distinct from RequestedLocationName, which is
        /// bound to requested_location_name. Both are DataMembers, so clients see two separate
        /// location-name fields.
        /// </summary>
        [DataMember]
        public string ReqLocationName { get; set; }
        /// <summary>
        /// The reason that the reason given by the patient for this appointment request
        /// MUST be mapped as part of the reason comments element
        /// </summary>
        [Column("requested_reason")]
        [DataMember]
        public string RequestedReason { get; set; }                 //requested_reason
        /// <summary>
        /// The best time given by patient to have this appt
        /// MUST be mapped as part of the AP element under the element Category
        /// </summary>
        [Column("requested_besttime")]
        [DataMember]
        public string RequestedBestTime { get; set; }               //requested_besttime
        /// <summary>
        /// The start time given by the patient for this appt request.
        /// Need not be mapped as this is not displayed to the provider
        /// </summary>
        [Column("requested_starttime1")]
        [DataMember]
        public string RequestedStartTime1 { get; set; }             //requested_starttime1
        /// <summary>
        /// The end time given by the patient for this appt request
        /// Need not be mapped as this is not displayed to the provider
        /// </summary>
        [Column("requested_endtime1")]
        [DataMember]
        public string RequestedEndTime1 { get; set; }               //requested_endtime1
        /// <summary>
        /// The days given by the patient that the patient prefers for this appt request. 
        /// Need not be mapped as this is not displayed to the provider
        /// </summary>
        [Column("requested_days1")]
        [DataMember]
        public string RequestedDays1 { get; set; }                  //requested_days1
        /// <summary>
        /// The second start time the patient prefers
        /// Need not be mapped as this is not displayed to the provider
        /// </summary>
        [Column("requested_starttime2")]
        [DataMember]
        public string RequestedStartTime2 { get; set; }             //requested_starttime2
        /// <summary>
        /// The second end time the patient prefers
        /// Need not be mapped as this is not displayed to the provider
        /// </summary>
        [DataMember]
        [Column("requested_endtime2")]
        public string RequestedEndTime2 { get; set; }               //requested_endtime2
        /// <summary>
        /// The second set of days the patient prefers
        /// Need not be mapped as this is not displayed to the provider
        /// </summary>
        [Column("requested_days2")]
        [DataMember]
        public string RequestedDays2 { get; set; }                  //requested_days2
        /// <summary>
        /// This is the date that the patient sent the request.
        /// </summary>
        [Column("requested_when")]
        [DataMember]
        public DateTime? RequestedWhen { get; set; }                //requested_when
        /// <summary>
        /// This is the timestamp when this appointment request has been sent to the EMR, 
        /// To ensure the appt request is moved into assigned status, these timestamps may
        /// need to be compared for data validity before setting the appt request status
        /// </summary>
        [Column("sent_when")]
        [DataMember]
        public DateTime? SentWhen { get; set; }                     //sent_when      
        /// <summary>
        /// The starting status for an appt request, when its sent from patientPortal to the translator for EMR.
        /// and when done processing the translator must call complete appt request with the right status-default 2.
        /// </summary>
        [DataMember]
        [Column("appointment_status_id")]
        public AppointmentStatuses Status { get; set; }             //appointment_status_id   
        /// <summary>
        /// Categogory name that the patient chose.
        /// MUST be mapped as part of the AP element under the element Category
        /// </summary>
        [DataMember]
        public string CategoryName { get; set; }                    //category_name
        /// <summary>
        /// Category id that the patient chose.
        /// MUST be mapped as part of the AP element under the element Category
        /// </summary>
        [Column("sub_category_id")]
        [DataMember]
        public Guid SubCategoryId { get; set; }                     //sub_category_id
        /// <summary>
        /// Category name that the patient chose.
        /// MUST be mapped as part of the AP element under the element Category
        /// </summary>
        [DataMember]
        public string RequestedCategoryName { get; set; }           //requested_category_name
        /// <summary>
        /// Best time for a patient to come in, deprecated do not use.
        /// </summary>
        [Column("requested_timeframe")]
        [DataMember]
        public AppointmentTimeframes RequestedTimeframe { get; set; } //requested_timeframe
        /// <summary>
        /// Sub Resource Type
        /// </summary>
        [Column("assigned_to_type")]
        [DataMember]
        public EmrPrincipalTypes? AssignedToType { get; set; }      //assigned_to_type
        /// <summary>
        /// This is the type of requested appt, whether its a New / Cancel / Recurring / ReSchedule / 'First Available'
        /// MUST be mapped as part of the apt type element, which is not on the XML as yet.
        /// Note that, this orchestration occurrs based on the current EMR appointment status, for a cancel/reschedule to be translated.
        /// </summary>
        [Column("appt_type")]
        [DataMember]
        public AppointmentRequestType RequestType { get; set; }     //appt_type
        /// <summary>
        /// End date for the appointment request if its a recurring appt request.
        /// MUST be mapped as part of the IP element under the element RE/RD set of days, recurring days under IP element
        /// </summary>
        [Column("end_date")]
        [DataMember]
        public DateTime? RequestEndDate { get; set; }               //end_date
        /// <summary>
        /// ID of the appointment in the EMR scheduler, only needed if its a CNx-Cancel/Reschedule.        
        /// MUST be set while completing an appointment request, along with the approve info.
        /// column name - epm_appt_id
        /// </summary>
        [Column("epm_appt_id")]
        [DataMember]
        public Guid EPMAppointmentId { get; set; }                  //epm_appt_id
        /// <summary>
        /// Cx or Cnx or Rx-Cancel/ Reschedule
        /// MUST be sent from the EMR while sending a CNx/RX ApptRequest.
        /// element CH of the CNX element
        /// </summary>
        [DataMember]
        public EpmAppointmentExistence EPMAppointmentExist { get; set; }
        /// <summary>
        /// Timestamp of when this appt request is created.
        /// </summary>
        [DataMember]
        [Column("create_timestamp")]
        public DateTime CreatedTime { get; set; }                   //create_timestamp
        /// <summary>
        /// TImestamp of when ths appt request has been modified.
        /// </summary>
        [Column("modify_timestamp")]
        [DataMember]
        public DateTime ModifiedTime { get; set; }                  //modify_timestamp
        /// <summary>
        /// Start date for the appointment if its a recurring appt request - not on the UI yet so not implemented.
        /// Column name start_date
        /// </summary>
        [Column("start_date")]
        [DataMember]
        public DateTime? RequestStartDate { get; set; }             //start_date
        /// <summary>
        /// Resource name for the physician who must see this patient for this appt request.
        /// MUST be mapped as part of the category element, AP element, category name key
        /// </summary>
        [DataMember]
        [Column("requested_online_id_name")]
        public string RequestedOnlineIdName { get; set; }           //requested_online_id_name 
        /// <summary>
        /// Useful for the one that updated the appt request or scheduled the appt request for the patient.
        /// OBSELETE
        /// </summary>
        [DataMember]
        [Column("nx_modified_by")]
        public string ModifiedBy { get; set; }                      //nx_modified_by
        /// <summary>
        /// The appointment date from ApptRequestedAppointment that is required to scheduler a CNx
        /// Column name would be appointment_date
        /// </summary>
        [DataMember]
        public string CancelledApptDate { get; set; }
        /// <summary>
        /// THe requested location name, so that the office staff can see which facility this appt is for.
        /// </summary>
        [DataMember]
        [Column("requested_location_name")]
        public string RequestedLocationName { get; set; }           //requested_location_name
        /// <summary>
        /// THe user for which this appt request is being made
        /// </summary>
        [DataMember]
        [Column("nx_created_by")]
        public string CreatedBy { get; set; }                       //nx_created_by
        /// <summary>
        /// The appointment start time required to schedule a CNx, this is during the Complete Appt Req-CNx.
        /// Column name would be appointment_time
        /// </summary>
        [DataMember]
        public string CancelledApptStartTime { get; set; }          
        /// <summary>
        /// THe legacy resource name that was set upon appointment approval.
        /// 
        /// </summary>
        [DataMember]
        [Column("approved_online_id_name")]
        public string ApprovedOnlineIdName { get; set; }            //approved_online_id_name  
        /// <summary>
        /// IMP 
        /// ProxyId is derived in GetAppointmemntRequestInternal internal method.
        /// </summary>
        [DataMember]
        [Column("proxy_id")]
        public Guid ProxyId { get; set; }
        /// <summary>
        /// The name of the location that was set upon appointment approval.
        /// </summary>
        [Column("approved_loc_name")]
        [DataMember]
        public string ApprovedLocationName { get; set; }
        /// <summary>
        /// The user who is actually doing this scheduling for a patient like from Work or from somehome else.
        /// </summary>
        [DataMember]
        [Column("onbehalf_of")]
        public string OnBehalfOfUser { get; set; }
        /// <summary>
        /// This is used for schedule appointment to show the flag in the UI
        /// </summary>
        [DataMember]
        public bool HasAccessRights { get; set; }

    }
}
